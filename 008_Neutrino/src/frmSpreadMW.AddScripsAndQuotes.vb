' Keeps a per-user spread market watch grid in which each row is a near-month and far-month token
' pair keyed as "near,far". SaveMWDefaults writes the token list, list name and dirty flag to a
' per-user file, and RestoreSavedTokens reads them back into AddScrips2MW. AddScrip2MW and
' AddScrips2MW add rows through RowPosnInMW and PopulateGrid, then subscribe to broadcasts for the
' new pairs and their legs. ProcessSpdMW, ProcessBidOffer and ProcessMW_F apply incoming ticks to
' the matching row, and Invoke moves cross-thread calls onto the UI thread. They share
' cfgMarketWatch, m_bDirty and the four-decimal styles that SetUpCurrStyles must create before
' Display uses them.
#Region " Imports "

Imports C1.Win.C1FlexGrid
Imports System.Text
Imports Microsoft.Office.Interop
Imports GalneVex
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views.BandedGrid
Imports DevExpress.XtraGrid
Imports ClassLibrary.mdlCommon

#End Region

Partial Public Class frmSpreadMW
    Inherits System.Windows.Forms.Form

#Region " Declarations "

    'Defining Class Level Variables for the Style of the Market Watch

#End Region

#Region " Private Methods "

    ''' <summary>
    ''' Runs only while m_bSaveMWDef is set. It writes a list holding one Hashtable keyed by the
    ''' form's Name, whose value is [list name, dirty flag, AllTokens]. RestoreSavedTokens reads
    ''' these back by the indices cSTKLSTNM, cDIRTY and cTOKENS, so the order of the Add calls must
    ''' match those constants.
    ''' </summary>
    Private Sub SaveMWDefaults()
        Dim sFile As String
        Dim sFName As String
        Dim aryStockSymbol As ArrayList
        Dim aryColl As ArrayList
        Dim htMyStock As Hashtable
        Dim clsFIO As ClassLibrary.clsFileIO

        Try
            If m_bSaveMWDef Then
                ' Same per-user path that RestoreSavedTokens reads.
                sFile = Application.StartupPath & "\" & gblVar.UserID & "\SpdMWTokens.dat"

                ' The file is also written when AllTokens is empty but a file already exists, so
                ' an emptied watch list replaces the old saved tokens instead of leaving them to
                ' be restored.
                If AllTokens.Length > 0 OrElse IO.File.Exists(sFile) Then
                    htMyStock = New Hashtable

                    aryStockSymbol = New ArrayList
                    aryStockSymbol.Add(m_sStockListName)
                    aryStockSymbol.Add(m_bDirty)
                    aryStockSymbol.Add(AllTokens)

                    htMyStock.Add(Me.Name, aryStockSymbol)

                    aryColl = New ArrayList
                    aryColl.Add(htMyStock)

                    clsFIO = New ClassLibrary.clsFileIO
                    clsFIO.Serialize2File(aryColl, sFile)
                End If

                ' The shared settings object is renamed to the grid's Tag only while WriteSettings
                ' runs, so the settings are stored under this grid's key, and then the caller's
                ' name is put back.
                sFName = m_objGS.GridName
                m_objGS.GridName = cfgMarketWatch.Tag.ToString
                m_objGS.Dirty = m_bDirty

                ' Save Grid Settings Associated with this control...
                m_objGS.WriteSettings("")

                ' Reset to original name
                m_objGS.GridName = sFName

                ' Save Form Settings Associated with this control...
                sFName = m_objFS.FormName
                ' The same temporary rename applies to form settings, this time keyed by the
                ' form's Name.
                m_objFS.FormName = Me.Name
                m_objFS.WriteSettings("")

                ' Reset to original name
                m_objFS.FormName = sFName
            End If
        Catch exp As Exception
            ErrorLog(exp)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the layout written by SaveMWDefaults, restores the list name and dirty flag, and then
    ''' re-adds the saved tokens in append mode.
    ''' </summary>
    Private Sub RestoreSavedTokens()
        Dim sSavedTokenFile As String
        Dim m_SavedMWTokens As ArrayList
        Dim objFileIO As ClassLibrary.clsFileIO
        Dim m_ArraytoHash As ArrayList
        Dim tokenArray() As String
        Dim SaveStock As Hashtable

        Try
            sSavedTokenFile = Application.StartupPath & "\" & gblVar.UserID & "\SpdMWTokens.dat"

            If IO.File.Exists(sSavedTokenFile) Then
                objFileIO = New ClassLibrary.clsFileIO

                m_SavedMWTokens = New ArrayList

                objFileIO.ReadBinaryFile(sSavedTokenFile, m_SavedMWTokens)

                If m_SavedMWTokens IsNot Nothing Then

                    ' Element 0 is the Hashtable that SaveMWDefaults put in the outer list.
                    SaveStock = m_SavedMWTokens(0)
                    m_ArraytoHash = CType(SaveStock("frmSpreadMW"), ArrayList)
                    m_sStockListName = m_ArraytoHash(cSTKLSTNM).ToString
                    m_bDirty = CBool(m_ArraytoHash(cDIRTY))

                    tokenArray = CType(m_ArraytoHash(cTOKENS), String())
                    ' bWasDirty carries the flag read above, so when scrip rows are restored into
                    ' an empty grid, AddScrips2MW keeps that flag.
                    If tokenArray IsNot Nothing Then AddScrips2MW(tokenArray, True, m_bDirty)
                End If

                objFileIO = Nothing
            End If
        Catch exp As Exception
            ErrorLog(exp)
        End Try
    End Sub

    Private Sub SaveExistingStockList()
        Try


        Catch exp As Exception
            ErrorLog(exp)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the grid settings' up, down and equal styles into new styles formatted "#.0000". For
    ''' example, 12.5 shows as 12.5000 and 0.5 as .5000, because # drops the leading zero. Display
    ''' applies m_EqStyleCurr to cash segments, so this must run before ticks arrive.
    ''' </summary>
    Private Sub SetUpCurrStyles()
        Try
            'for values with 4 decimal places
            m_UpStyleCurr = Me.cfgMarketWatch.Styles.Add("UpStyleCurr", m_objGS.UpStyle)
            m_UpStyleCurr.Format = "#.0000"

            m_DnStyleCurr = Me.cfgMarketWatch.Styles.Add("DnStyleCurr", m_objGS.DnStyle)
            m_DnStyleCurr.Format = "#.0000"

            m_EqStyleCurr = Me.cfgMarketWatch.Styles.Add("EqStyleCurr", m_objGS.EqStyle)
            m_EqStyleCurr.Format = "#.0000"
        Catch exp As Exception
            ErrorLog(exp)
        End Try
    End Sub

    ''' <summary>
    ''' When gblVar.isDART is True, the alert, buy and sell menu items are hidden, and they are
    ''' shown otherwise.
    ''' </summary>
    Private Sub ChgMenuState()

        Try
            mnuMarketAlert.Visible = Not gblVar.isDART
            mnuBuy.Visible = Not gblVar.isDART
            mnuSell.Visible = Not gblVar.isDART

        Catch exp As Exception
            ErrorLog(exp)
        End Try

    End Sub

    ''' <summary>
    ''' The state arrives as Object and is unboxed to MktWatch, then serialised to bytes and sent on
    ''' g_oBCast. If the object is of any other type, CType throws and the error is only logged.
    ''' </summary>
    Private Sub FwdBCast(ByVal state As Object)

        Dim structMW As Custom.MktWatch

        Try
            ' Convert the state object to a market watch structure:
            structMW = CType(state, Custom.MktWatch)

            g_oBCast.Send(ClientServer.mdlCommon.Struct2Bytes(structMW))

        Catch exp As Exception
            ErrorLog(exp)
        End Try
    End Sub

#End Region

#Region " Public Methods "

    ''' <summary>
    ''' If called off the UI thread, the method re-invokes itself synchronously on the UI thread. A
    ''' negative MaxMWScrips means no cap. Otherwise the count spans every spread watch tab through
    ''' GetMWScrips, and &gt;= means that with a cap of 50 and 50 rows in total, even one more pair
    ''' is refused.
    ''' </summary>
    Public Sub AddScrip2MW(ByVal Seg As Custom.ExchSegment, ByVal iNrMonToken As UInt32, ByVal iFrMonToken As UInt32)
        Dim sTok As String
        Dim stData() As mdlCommon1.SpdContDetails

        Try
            If InvokeRequired Then
                Dim d As New dgAddScrip2MW(AddressOf AddScrip2MW)
                Invoke(d, New Object() {Seg, iNrMonToken, iFrMonToken})
            Else
                If gblVar.MaxMWScrips >= 0 AndAlso GetMWScrips() >= gblVar.MaxMWScrips Then
                    MsgBox("The maximum no of scrips that you can add to market watch is set by Admin to " & CStr(gblVar.MaxMWScrips), MsgBoxStyle.Information, "Request Denied")
                    Return
                End If

                Me.Cursor = Cursors.WaitCursor

                ' The key is "near,far", so tokens 35001 and 35002 give "35001,35002". This is the
                ' same form that RowPosnInMW and ProcessSpdMW match on.
                sTok = iNrMonToken & "," & iFrMonToken

                ' A pair already in the grid is ignored: no row is added, no subscription is made,
                ' and the dirty flag stays as it was.
                If RowPosnInMW(sTok) = -1 Then
                    ReDim stData(0)

                    ' Get Individual Scrip Data...
                    stData(0) = g_objSpreadMaster.GetContDetails(Seg, iNrMonToken, iFrMonToken)

                    ' Populate Grid...
                    PopulateGrid(stData, False)

                    ' Request Subject for Data
                    mdlRequests.RequestSpdBCast(sTok)
                    ' The legs are subscribed separately from the spread itself and take an array,
                    ' so the single key is wrapped in one.
                    RequestLegsBCast(New String() {sTok})

                    ' Dirty the flag...
                    m_bDirty = True

                    ' Update the Caption as to reflect Dirty Condition
                    UpdateCaption()
                End If

                Me.Cursor = Cursors.Default
            End If

        Catch exp As Exception
            ErrorLog(exp)
        End Try
    End Sub

    ''' <summary>
    ''' Sums the data rows (Rows.Count minus fixed header rows) of every frmSpreadMW hosted as the
    ''' first control of a tab page on the parent frmTabsMW. Tabs holding other forms are skipped.
    ''' If the parent is not a frmTabsMW, CType throws and the error is logged.
    ''' </summary>
    Private Function GetMWScrips() As Integer
        Dim tbTabForMW As frmTabsMW
        Dim tabTab As TabPage
        Dim frm As frmSpreadMW
        Dim i As Integer

        Try
            tbTabForMW = CType(Me.ParentForm, frmTabsMW)

            i = 0
            For Each tabTab In tbTabForMW.tabForms.TabPages
                If Not TypeOf tabTab.Controls(0) Is frmSpreadMW Then Continue For
                frm = CType(tabTab.Controls(0), frmSpreadMW)
                i += (frm.cfgMarketWatch.Rows.Count - frm.cfgMarketWatch.Rows.Fixed)
            Next

            Return i
        Catch exp As Exception
            ErrorLog(exp)
        End Try
    End Function

    ''' <summary>
    ''' Adds many pairs at once. Unlike AddScrip2MW, the cap here counts only this grid's rows plus
    ''' every entry in aTokens, including blanks and duplicates. With a cap of 10, 8 rows and 3
    ''' tokens, 8 + 3 = 11 is refused even if one token is already present.
    ''' </summary>
    Public Sub AddScrips2MW(ByVal aTokens() As String, Optional ByVal bAppend As Boolean = False, Optional ByVal bWasDirty As Boolean = False)
        Dim bGridWasEmpty As Boolean
        Dim bDirty As Boolean
        Dim strBuf As StringBuilder
        Dim sTmp As String
        Dim sTokens As String
        Dim saPairs() As String
        Dim sToken As String
        Dim ScripDetail() As mdlCommon1.SpdContDetails
        Dim g_Seg As Custom.ExchSegment

        Try
            If InvokeRequired Then
                Dim d As New dgAddScrips2MW(AddressOf AddScrips2MW)
                Invoke(d, New Object() {aTokens, bAppend, bWasDirty})
            Else
                ' This is captured before any rows are added, so that the dirty decision below can
                ' tell a restore into an empty grid from an addition to existing rows.
                bGridWasEmpty = cfgMarketWatch.Rows.Count = cfgMarketWatch.Rows.Fixed

                If gblVar.MaxMWScrips >= 0 AndAlso cfgMarketWatch.Rows.Count - cfgMarketWatch.Rows.Fixed + aTokens.Length > gblVar.MaxMWScrips Then
                    MsgBox("The maximum no of scrips that you can add to market watch is set by Admin to " & CStr(gblVar.MaxMWScrips), MsgBoxStyle.Information, "Request Denied")
                    Return
                End If

                Me.Cursor = Cursors.WaitCursor

                strBuf = New StringBuilder

                'For normal operations, only modify dirty flag if original tokens weren't restored
                bDirty = False

                ' Blank tokens and pairs already in the grid are dropped. The survivors are joined
                ' with "|".
                For Each sToken In aTokens
                    If sToken <> String.Empty AndAlso RowPosnInMW(sToken) = -1 Then
                        strBuf.Append(sToken & "|")
                    End If
                Next

                sTokens = strBuf.ToString
                ' The trailing "|" is trimmed so that Split yields no empty final element.
                If sTokens.EndsWith("|") Then sTokens = sTokens.Substring(0, sTokens.Length - 1)

                If sTokens.Length > 0 Then
                    saPairs = sTokens.Split("|"c)

                    ' Painting is suspended for the bulk insert and resumed after the loop.
                    cfgMarketWatch.Redraw = False

                    For Each sTmp In saPairs
                        ' Let me put this check ( for ODIN ) here only !!!
                        ' Why ?
                        ' Because separator ID is transmitted with Scrip Details 
                        ' only !

                        Dim saTokens() As String

                        saTokens = sTmp.Split(","c)

                        ' Only the first token is examined. An id of 999999500 or more that the
                        ' scrip master has no data for becomes one kind of separator row. This
                        ' test must come before the 999999000 test, which every such id also
                        ' passes. For example, 999999600 takes this branch and 999999200 takes the
                        ' next one. Each branch keeps the largest id seen in its own counter.
                        If CType(saTokens(0), UInt32) >= 999999500 AndAlso g_objScripMaster.GetScripData(CType(saTokens(0), UInt32)).Length = 0 Then
                            m_RowSepID_ODIN = Math.Max(m_RowSepID_ODIN, CType(saTokens(0), UInt32))

                            ' The separator is appended at the end of the grid, and the True flag
                            ' distinguishes this range from the lower one.
                            InsertSeparator(cfgMarketWatch.Rows.Count, True)

                        ElseIf CType(saTokens(0), UInt32) >= 999999000 AndAlso g_objScripMaster.GetScripData(CType(saTokens(0), UInt32)).Length = 0 Then
                            m_RowSepID = Math.Max(m_RowSepID, CType(saTokens(0), UInt32))

                            InsertSeparator(cfgMarketWatch.Rows.Count, False)

                        Else
                            ReDim ScripDetail(0)

                            ' Get Individual Scrip Data...
                            g_Seg = g_objScripMaster.GetSegment(CType(saTokens(0), UInt32))
                            ' The segment is looked up from the near token, and both tokens of the
                            ' pair go to the spread master for contract details.
                            ScripDetail(0) = g_objSpreadMaster.GetContDetails(g_Seg, CType(saTokens(0), UInt32), CType(saTokens(1), UInt32))

                            ' Populate Grid...
                            PopulateGrid(ScripDetail, False)

                            ' When restoring into an empty grid, the caller's saved flag is kept.
                            ' Adding to existing rows always marks the list dirty. Separator rows
                            ' never change bDirty.
                            If bGridWasEmpty Then
                                bDirty = bWasDirty
                            Else
                                bDirty = True
                            End If

                            ' Let us set the postion of the cursor on the first row !
                            If cfgMarketWatch.Rows.Count > cfgMarketWatch.Rows.Fixed Then
                                ' After each real row is added, the selection goes back to the
                                ' first data row and the symbol column.
                                cfgMarketWatch.Row = cfgMarketWatch.Rows.Fixed
                            End If

                            cfgMarketWatch.Col = cfgMarketWatch.Cols.Item(cSPDSYMBOL).Index
                        End If
                    Next

                    cfgMarketWatch.Redraw = True

                    ' Every surviving pair is subscribed, separator ids included, both as spreads
                    ' and as legs.
                    mdlRequests.RequestSpdBCast(saPairs)
                    RequestLegsBCast(saPairs)

                    ' m_bDirty is replaced rather than combined, so a batch that added only
                    ' separators sets it False.
                    m_bDirty = bDirty

                    ' Update the Caption as to reflect Dirty Condition
                    UpdateCaption()
                End If

                Me.Cursor = Cursors.Default
            End If

        Catch exp As Exception
            ErrorLog(exp)
        End Try
    End Sub

    ''' <summary>
    ''' Handles a single-token tick: UpdLegRates runs first, and its result is returned when no pair
    ''' row matches. The token is tried as a near-month token first and then as a far-month token,
    ''' and the open interest is written to the matching column. An exception yields False.
    ''' </summary>
    Public Function ProcessMW_F(ByVal stMW As Custom.MktWatch) As Boolean
        Dim iRow As Integer

        Try
            If InvokeRequired Then
                Dim d As New dgProcessMW_F(AddressOf ProcessMW_F)
                Return CBool(Invoke(d, New Object() {stMW}))
            Else
                ProcessMW_F = UpdLegRates(stMW)
                ' Check for the same in Near Month Token...
                iRow = RowPosnInMW4NrMonToken(stMW.Token)
                If iRow <> -1 Then
                    ' Match Found...
                    cfgMarketWatch.Rows.Item(iRow).Item(cNEAROI) = stMW.OpenInterest

                    Return True
                End If

                ' No match - Check the Scrip in the Far Month Token !
                iRow = RowPosnInMW4FrMonToken(stMW.Token)
                If iRow <> -1 Then
                    cfgMarketWatch.Rows.Item(iRow).Item(cFAROI) = stMW.OpenInterest

                    Return True
                End If
            End If

        Catch exp As Exception
            ErrorLog(exp)
        End Try
    End Function

    ''' <summary>
    ''' A nonzero old value is overwritten and styled by comparing the old value with the new one;
    ''' for example, 101.5 to 102 goes to GetCellStyle(101.5, 102, Seg). An old value of zero means
    ''' there is nothing to compare, so Display writes the value with the plain style instead.
    ''' </summary>
    Private Sub UpdateNDisplay(ByVal gr As Row, ByVal sColName As String, ByVal sngNewValue As Single, ByVal Seg As Custom.ExchSegment)
        Dim iColPos As Integer
        Dim sngOldValue As Single
        Try
            sngOldValue = ClassLibrary.mdlCommon.Conv2Sng(gr.Item(sColName))
            iColPos = cfgMarketWatch.Cols.Item(sColName).Index

            If sngOldValue <> 0 Then
                gr.Item(sColName) = sngNewValue
                If iColPos <> -1 Then
                    cfgMarketWatch.SetCellStyle(gr.Index, iColPos, GetCellStyle(sngOldValue, sngNewValue, Seg))
                End If
            Else
                Display(gr.Index, iColPos, sngNewValue, Seg)
            End If

        Catch exp As Exception
            ErrorLog(exp)
        End Try
    End Sub

    ''' <summary>
    ''' Cash-segment cells get the four-decimal equal style. Cells in other segments keep whatever
    ''' style they already have.
    ''' </summary>
    Private Sub Display(ByVal iRow As Integer, ByVal iCol As Integer, ByVal sngNewValue As Single, ByVal Seg As Custom.ExchSegment)
        Try
            'Display the Data...
            cfgMarketWatch.Item(iRow, iCol) = sngNewValue

            Select Case Seg
                Case Custom.ExchSegment.NSECash, Custom.ExchSegment.BSECash
                    cfgMarketWatch.SetCellStyle(iRow, iCol, m_EqStyleCurr)
            End Select

        Catch exp As Exception
            ErrorLog(exp)
        End Try
    End Sub

    ''' <summary>
    ''' Finds the row by "Token1,Token2" and refreshes quotes, OHLC, indicator, volume, bid/offer,
    ''' percentage and circuits. It returns True only when the row exists.
    ''' </summary>
    Public Function ProcessSpdMW(ByVal stMW As Custom.SpdMW) As Boolean
        Dim iRow As Integer
        Dim gr As Row
        Dim iInd As Integer
        Dim g_Seg As Custom.ExchSegment
        Dim sngLastRate As Single

        Try
            If InvokeRequired Then
                Dim d As New dgProcessSpdMW(AddressOf ProcessSpdMW)
                Return CBool(Invoke(d, New Object() {stMW}))
            Else
                iRow = RowPosnInMW(stMW.Token1 & "," & stMW.Token2)

                If iRow <> -1 Then
                    ' Match Found...

                    gr = cfgMarketWatch.Rows.Item(iRow)

                    With gr
                        .Item("BuyQty") = stMW.BidQty
                        .Item("BuyRate") = stMW.BidRate
                        .Item("SellQty") = stMW.OffQty
                        .Item("SellRate") = stMW.OffRate
                        .Item(cTIME) = stMW.Time
                        .Item(cLASTQTY) = stMW.LastQty

                        ' Update High, Low, Open & Previous Close
                        g_Seg = stMW.Segment
                        ' High and low go through UpdateNDisplay so they are coloured by
                        ' direction, while open and previous close are written plainly through
                        ' Display.
                        UpdateNDisplay(gr, cHIGH, stMW.High, g_Seg)
                        UpdateNDisplay(gr, cLOW, stMW.Low, g_Seg)
                        Display(gr.Index, cfgMarketWatch.Cols.Item(cOPEN).Index, stMW.OpenRate, g_Seg)
                        Display(gr.Index, cfgMarketWatch.Cols.Item("PClose").Index, stMW.PClose, g_Seg)

                        ' Store the old Last Rate in a temp variable...
                        sngLastRate = ClassLibrary.mdlCommon.Conv2Sng(gr.Item(cLASTRATE))

                        ' Check for Buy / Sell Indicator
                        iInd = cfgMarketWatch.Cols.IndexOf(cINDICATOR)
                        If iInd <> -1 Then
                            ' The previous image is fetched first and disposed only after the new
                            ' icon has replaced it.
                            Dim imgOld As Image = cfgMarketWatch.GetCellImage(iRow, iInd)
                            cfgMarketWatch.SetCellImage(iRow, iInd, getIconMW(sngLastRate, stMW.LastRate))
                            If imgOld IsNot Nothing Then imgOld.Dispose()
                        End If

                        ' Update the Last Rate Column and Apply Formatting...
                        UpdateNDisplay(gr, cLASTRATE, stMW.LastRate, g_Seg)

                        ' Update the BackGround Color with the Change in LTP
                        If gblPref.ApplyStyle2Symbol Then
                            ' The symbol cell's colour reflects the last rate against the previous
                            ' close, not the last tick. Segment None keeps segment-specific
                            ' formatting out of it.
                            cfgMarketWatch.SetCellStyle(gr.Index, cfgMarketWatch.Cols.Item(cSPDSYMBOL).Index, GetCellStyle(stMW.PClose, stMW.LastRate, Custom.ExchSegment.None))
                        End If

                        ' Update Total Quantity
                        .Item("Volume") = stMW.TotalQty

                        ' update the Bid Price, Qty & Vice-Versa
                        UpdateBidOffer(gr, stMW.BidQty, stMW.BidRate, stMW.OffQty, stMW.OffRate, g_Seg, stMW.TBidQ, stMW.TOffQ)

                        ' Update Percentage only if PClose available
                        If stMW.PClose = 0 Then
                            ' A previous close of zero would make the Single division give
                            ' Infinity or NaN, so both change columns are zeroed instead.
                            .Item("Perc") = 0
                            If cfgMarketWatch.Cols.IndexOf(cNetChg) <> -1 Then .Item(cNetChg) = 0
                        Else
                            ' For example, a last rate of 105 and a previous close of 100 give
                            ' Perc 5 and a net change of "5.00". A last rate of 97.5 gives -2.5
                            ' and "-2.50".
                            .Item("Perc") = ((stMW.LastRate - stMW.PClose) / stMW.PClose * 100)
                            If cfgMarketWatch.Cols.IndexOf(cNetChg) <> -1 Then
                                .Item(cNetChg) = Format(stMW.LastRate - stMW.PClose, "#0.00")
                            End If
                        End If

                        ' Upper Circuit
                        Display(gr.Index, cfgMarketWatch.Cols.Item(cUPPERCIR).Index, ClassLibrary.mdlCommon.Conv2Sng(stMW.UpperCircuit), g_Seg)

                        ' Lower Circuit
                        Display(gr.Index, cfgMarketWatch.Cols.Item(cLOWERCIR).Index, ClassLibrary.mdlCommon.Conv2Sng(stMW.LowerCircuit), g_Seg)

                        ' Set User Data
                        .UserData = stMW
                    End With

                    Return True
                End If
            End If

        Catch exp As Exception
            ErrorLog(exp)
        End Try
    End Function

    ''' <summary>
    ''' Builds one "key=value|" line from every MktWatch field, for example
    ''' "Token=35001|LastRate=101.5|...". It appends that line plus a newline to m_sMWData, so the
    ''' text grows by one line per call.
    ''' </summary>
    Private Sub WriteMWDataToVar(ByVal stMW As Custom.MktWatch)
        Try
            Dim sbMWData As New StringBuilder

            sbMWData.Append("Token=" & stMW.Token & "|")
            sbMWData.Append("LastRate=" & stMW.LastRate & "|")
            sbMWData.Append("LastQty=" & stMW.LTQ & "|")
            sbMWData.Append("TotalQty=" & stMW.TotalQty & "|")
            sbMWData.Append("High=" & stMW.High & "|")
            sbMWData.Append("Low=" & stMW.Low & "|")
            sbMWData.Append("OpenRate=" & stMW.OpenRate & "|")
            sbMWData.Append("PClose=" & stMW.PClose & "|")
            sbMWData.Append("AvgRate=" & stMW.AvgRate & "|")
            sbMWData.Append("BidQty=" & stMW.BidQty & "|")
            sbMWData.Append("BidRate=" & stMW.BidRate & "|")
            sbMWData.Append("OffQty=" & stMW.OffQty & "|")
            sbMWData.Append("OffRate=" & stMW.OffRate & "|")
            sbMWData.Append("TBidQ=" & stMW.TBidQ & "|")
            sbMWData.Append("TOffQ=" & stMW.TOffQ & "|")
            sbMWData.Append("Time=" & stMW.Time & "|")
            sbMWData.Append("OpenInterest=" & stMW.OpenInterest & "|")
            sbMWData.Append("DeltaOI=" & stMW.DeltaOI & "|")
            sbMWData.Append("DayHiOI=" & stMW.DayHiOI & "|")
            sbMWData.Append("DayLoOI=" & stMW.DayLoOI & "|")
            sbMWData.Append("UpperCircuit=" & stMW.UpperCircuit & "|")
            sbMWData.Append("LowerCircuit=" & stMW.LowerCircuit & "|")

            m_sMWData &= sbMWData.ToString & vbNewLine

        Catch exp As Exception
            ErrorLog(exp)
        End Try
    End Sub

    ''' <summary>
    ''' Data(0) is taken as the bid side and Data(5) as the offer side. The time and the bid/offer
    ''' cells change only when one of the four values differs from the grid. True is returned
    ''' whenever the row exists, changed or not.
    ''' </summary>
    Public Function ProcessBidOffer(ByVal stMD As Custom.SpdMD) As Boolean
        Dim iRow As Integer
        Dim gr As Row

        Try
            If InvokeRequired Then
                Dim d As New dgProcessBidOffer(AddressOf ProcessBidOffer)
                Return CBool(Invoke(d, New Object() {stMD}))
            Else
                iRow = RowPosnInMW(stMD.Token1 & "," & stMD.Token2)

                If iRow <> -1 Then
                    ' Match Found...
                    gr = cfgMarketWatch.Rows.Item(iRow)

                    If CType(gr.Item("BuyQty"), Int32) <> stMD.Data(0).Qty OrElse CType(gr.Item("BuyRate"), Single) <> stMD.Data(0).Price OrElse CType(gr.Item("SellQty"), Int32) <> stMD.Data(5).Qty OrElse CType(gr.Item("SellRate"), Single) <> stMD.Data(5).Price Then
                        gr.Item(cTIME) = stMD.Time

                        ' The segment comes from the near token. The -1 values are passed to
                        ' UpdateBidOffer for the total bid and offer quantities, which this
                        ' message does not supply.
                        UpdateBidOffer(gr, stMD.Data(0).Qty, stMD.Data(0).Price, stMD.Data(5).Qty, stMD.Data(5).Price, g_objScripMaster.GetSegment(stMD.Token1), -1, -1)
                    End If

                    Return True
                End If
            End If

        Catch exp As Exception
            ErrorLog(exp)
        End Try
    End Function

#End Region

End Class

' Builds and maintains the rows of the market watch grid and saves or restores its defaults.
' Scrips arrive as scrip-master DataRows or bare tokens and are inserted just below the current
' row or appended at the end. Separator rows carry a non-breaking-space caption, which lets
' UpdateCaption leave them out of the scrip count. Live bid and offer updates pick each cell's
' style by comparing the old cell value with the new one before overwriting it. Defaults go to
' MWTokens.dat under the user's folder, and RestoreSavedTokens reads them back by position, so the
' order SaveMWDefaults writes must match the cSTKLSTNM, cDIRTY and cTOKENS indices.
Imports System.Data.OleDb
Imports System.Runtime.InteropServices

Imports System.Text.RegularExpressions

Imports ClassLibrary
Imports ClassLibrary.mdlCommon
Imports GalneVex
Imports GalneVex.Custom
Imports ClientServer

Partial Public Class frmMarketWatch
    Inherits Form

    ''' <summary>
    ''' Fills the grid from scrip-master rows and selects the first row added; rows whose scripcode
    ''' is already in the grid are skipped, and on any exception the error is logged.
    ''' </summary>
    Private Sub PopulateGrid(ByVal dr() As DataRow, Optional ByVal bAppend As Boolean = False)
        Try
            Dim i As Integer

            ' New rows go just below the current row, but never above the fixed header rows; for
            ' example, with current row 5 they start at 6, and with no selection (Row -1) and one
            ' fixed row they start at 1.
            i = Math.Max(cfgMarketWatch.Row + 1, cfgMarketWatch.Rows.Fixed)
            If bAppend Then i = cfgMarketWatch.Rows.Count

            ' One blank row is reserved for every input row up front; an empty array inserts
            ' nothing and the loop below does not run.
            cfgMarketWatch.Rows.InsertRange(i, dr.GetUpperBound(0) + 1)

            Dim j As Integer = 0
            For k As Integer = 0 To dr.GetUpperBound(0)
                ' RowPosnInMW returning anything but -1 means the scripcode is already shown, so
                ' this input row takes no grid row and j does not advance.
                If RowPosnInMW(dr(k)("scripcode")) <> -1 Then Continue For
                j += 1

                ' Fill the inserted rows one after another, skipping duplicate scripcodes
                With cfgMarketWatch.Rows(i + j - 1)
                    .Item(cSEGMENT) = GetSegmentName(dr(k)("exch").ToString(), dr(k)("exchtype").ToString(), g_sSegmentFormat)
                    .Item(cTOKEN) = dr(k)("scripcode")
                    ' Category is copied only when the source table has that column, judged from
                    ' the first row's table.
                    If dr(0).Table.Columns.IndexOf(cCATEGORY) <> -1 Then .Item(cCATEGORY) = dr(k)(cCATEGORY)

                    If dr(k)("exchtype").ToString = "C" Then  ' for Currency
                        .Item(cSYMBOL) = dr(k)("name")
                        .Item(cSERIES) = dr(k)("series")
                        .Item(cGROUP) = dr(k)(cGROUP)
                        .Item(cHAIRCUT) = dr(k)(cHAIRCUT)
                    Else
                        .Item(cSYMBOL) = g_objScripMaster.GetSymbol(dr(k), g_sSymbolFormat)
                        ' Expiry is written only when the grid shows that column and the stored
                        ' value is nonzero, and it is formatted like 05Jan24.
                        If cfgMarketWatch.Cols.IndexOf(cEXPIRY) <> -1 AndAlso CUInt(dr(k)(cEXPIRY)) <> 0 Then .Item(cEXPIRY) = N2D(dr(k)(cEXPIRY)).ToString("ddMMMyy")
                        If cfgMarketWatch.Cols.IndexOf(cSTRIKEPRICE) <> -1 Then .Item(cSTRIKEPRICE) = dr(k)(cSTRIKEPRICE)

                        '  there are few field as per requirements
                        If cfgMarketWatch.Cols.IndexOf(cINSTTYPE) <> -1 Then
                            ' A CPTYPE of "XX" is shown as "FUT"; any other value is shown as it
                            ' stands.
                            If dr(k)("CPTYPE").ToString <> "XX" Then
                                .Item(cINSTTYPE) = dr(k)("CPTYPE")
                            Else
                                .Item(cINSTTYPE) = "FUT"
                            End If
                        End If

                        If cfgMarketWatch.Cols.IndexOf(cMKTTYPE) <> -1 Then
                            .Item(cMKTTYPE) = dr(k)("CmdtyGrp")
                        End If
                        '  there are few field as per requirements
                        If cfgMarketWatch.Cols.IndexOf(cTENDERPERIOD) <> -1 Then
                            Dim iTenderStDt, iTenderEndDt As Integer
                            ' Tender dates are held as seconds from 1980 and converted with the
                            ' matching helpers.
                            iTenderStDt = Conv2Int(dr(k)("TenderStDt"))
                            iTenderEndDt = Conv2Int(dr(k)("TenderEnDt"))
                            Dim sTenderPeriod As String
                            ' Both dates must be nonzero; otherwise the period and the TP mark are
                            ' both cleared.
                            If (iTenderStDt <> 0 And iTenderEndDt <> 0) Then
                                Dim iNowDt As Integer
                                iNowDt = SecondsFrom1980(GetDate())
                                ' The row is marked "TP" only when the current time lies strictly
                                ' between the tender start and end.
                                If iNowDt > iTenderStDt And iNowDt < iTenderEndDt Then .Item(cISTP) = "TP"
                                sTenderPeriod = SecondsFrom1980ToDt(iTenderStDt).ToString("dd MMM yy") + "-" + SecondsFrom1980ToDt(iTenderEndDt).ToString("dd MMM yy")
                                .Item(cTENDERPERIOD) = sTenderPeriod
                            Else
                                .Item(cTENDERPERIOD) = String.Empty
                                .Item(cISTP) = String.Empty
                            End If
                        End If
                    End If
                End With
            Next
            ' Remove the inserted rows left unused by duplicate scripcodes
            If dr.Length > j Then cfgMarketWatch.Rows.RemoveRange(i + j, dr.Length - j)
            If cfgMarketWatch.Rows.Count > i Then cfgMarketWatch.Row = i

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Inserts one row at the same position rule as the DataRow overload and fills only the token
    ''' column.
    ''' </summary>
    Private Sub PopulateGrid(ByVal iToken As UInt32)
        Try
            Dim i As Integer
            i = Math.Max(cfgMarketWatch.Row + 1, cfgMarketWatch.Rows.Fixed)
            cfgMarketWatch.Rows.InsertRange(i, 1)

            With cfgMarketWatch.Rows.Item(i)
                .Item(cTOKEN) = iToken
            End With

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Inserts a separator row at iRow and selects it; its UserData holds a Separator with an ID
    ''' from the counter for its style.
    ''' </summary>
    Private Sub InsertSeparator(ByVal iRow As Integer, Optional ByVal bODINStyle As Boolean = False)
        Try
            Dim NewRow As C1.Win.C1FlexGrid.Row
            NewRow = cfgMarketWatch.Rows.Insert(iRow)
            cfgMarketWatch.Row = iRow

            Dim udtSep As Separator
            udtSep = New Separator()

            If bODINStyle Then
                ' ODIN and Neutrino separators take IDs from separate counters, so each style
                ' numbers its own separators in sequence.
                udtSep.SepID = m_RowSepID_ODIN
                m_RowSepID_ODIN += 1
                udtSep.SepStyle = eSepStyle.ODIN
                NewRow.UserData = udtSep
                ' The Chr(160) caption is what UpdateCaption uses to tell separator rows apart
                ' from scrip rows.
                NewRow.Caption = Chr(160)
            Else
                udtSep.SepID = m_RowSepID
                m_RowSepID += 1
                udtSep.SepStyle = eSepStyle.Neutrino
                NewRow.UserData = udtSep
                NewRow.Caption = Chr(160)
                NewRow.Height = 3

                Dim objBlankLine As C1.Win.C1FlexGrid.CellStyle
                objBlankLine = cfgMarketWatch.Styles("BlankLine")
                If objBlankLine Is Nothing Then
                    objBlankLine = cfgMarketWatch.Styles.Add("BlankLine")
                End If
                objBlankLine.BackColor = Color.Silver
                NewRow.Style = objBlankLine
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the window title to the list name, with "*" when there are unsaved changes, followed by
    ''' the count of non-separator rows; for example, "Watch1* :: [4 Scrips]" for five rows of which
    ''' one is a separator.
    ''' </summary>
    Private Sub UpdateCaption()
        Try
            Dim Lcount As Integer
            For i As Integer = cfgMarketWatch.Rows.Fixed To cfgMarketWatch.Rows.Count - 1

                If cfgMarketWatch.Rows(i).Caption <> Chr(160) Then Lcount += 1
            Next
            Dim sTitle As String
            sTitle = m_sStockListName
            If m_bDirty Then sTitle &= "*"
            Me.Text = sTitle & " :: [" & Lcount & " Scrips]"
            ' When the form sits inside a container, the parent's text is kept the same.
            If Not IsNothing(Me.Parent) Then Me.Parent.Text = Me.Text

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Applies a bid/offer update to one grid row and then pushes the row out through PopRow2XL.
    ''' </summary>
    Private Sub UpdateBidOffer(ByVal gr As C1.Win.C1FlexGrid.Row, ByVal iBidQty As UInt32, ByVal sngBidRate As Single, ByVal iOffQty As UInt32, ByVal sngOffRate As Single, ByVal Seg As GalneVex.Custom.ExchSegment, Optional ByVal lTBidQ As Int64 = -1, Optional ByVal lTOffQ As Int64 = -1)
        Try
            Dim i, ind As Integer
            ind = gr.Index
            i = cfgMarketWatch.Cols("BuyQty").Index
            ' The style is chosen from the old cell value before the new value overwrites it;
            ' reversing these steps would always compare equal values.
            If i <> -1 Then cfgMarketWatch.SetCellStyle(ind, i, GetCellStyle(Conv2Int(gr.Item("BuyQty")), iBidQty))
            gr.Item("BuyQty") = iBidQty

            i = cfgMarketWatch.Cols("BuyRate").Index
            If i <> -1 Then cfgMarketWatch.SetCellStyle(ind, i, GetCellStyle(Conv2Sng(gr.Item("BuyRate")), sngBidRate))
            ' Rates are written through Display with the segment, while quantities are assigned
            ' straight to the cell.
            Display(gr.Index, cfgMarketWatch.Cols("BuyRate").Index, sngBidRate, Seg)

            i = cfgMarketWatch.Cols("SellRate").Index
            If i <> -1 Then cfgMarketWatch.SetCellStyle(ind, i, GetCellStyle(Conv2Sng(gr.Item("SellRate")), sngOffRate))
            Display(gr.Index, cfgMarketWatch.Cols("SellRate").Index, sngOffRate, Seg)

            i = cfgMarketWatch.Cols("SellQty").Index
            If i <> -1 Then cfgMarketWatch.SetCellStyle(ind, i, GetCellStyle(Conv2Int(gr.Item("SellQty")), iOffQty))
            gr.Item("SellQty") = iOffQty
            ' Totals are written only when positive, so the default of -1 leaves the existing
            ' totals untouched.
            If lTBidQ > 0 Then gr.Item("TotBuyQty") = lTBidQ
            If lTOffQ > 0 Then gr.Item("TotSellQty") = lTOffQ
            PopRow2XL(gr)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the up, down or equal style by comparing the new value with the old one.
    ''' </summary>
    Private Function GetCellStyle(ByVal OldValue As Double, ByVal NewValue As Double, Optional ByVal Seg As GalneVex.Custom.ExchSegment = GalneVex.Custom.ExchSegment.None) As C1.Win.C1FlexGrid.CellStyle
        ' Only NONMAG and NSECurr use the m_*StyleCurr styles. Every other segment uses the grid
        ' settings styles.
        Dim bCurr As Boolean = Seg = ExchSegment.NONMAG Or Seg = ExchSegment.NSECurr
        If NewValue > OldValue Then
            If bCurr Then Return m_UpStyleCurr Else Return m_objGS.UpStyle
        ElseIf NewValue < OldValue Then
            If bCurr Then Return m_DnStyleCurr Else Return m_objGS.DnStyle
        Else
            If bCurr Then Return m_EqStyleCurr Else Return m_objGS.EqStyle
        End If
    End Function

    ''' <summary>
    ''' Draws a 16x8 change indicator: an up triangle in the up colour, a down triangle in the down
    ''' colour, or two bars in the content fore colour when the values are equal; on any exception
    ''' it returns Nothing.
    ''' </summary>
    Private Function getIconMW(ByVal OldValue As Double, ByVal NewValue As Double) As Image
        Try
            Dim bm As Bitmap
            Dim gr As Graphics
            bm = New Bitmap(16, 8)
            gr = Graphics.FromImage(bm)

            Dim IconRectangle As Rectangle
            IconRectangle = cfgMarketWatch.GetCellRect(2, cfgMarketWatch.Cols(cINDICATOR).Index)

            Dim br As New SolidBrush(If(NewValue > OldValue, m_objGS.UpColor.BackColor, If(NewValue < OldValue, m_objGS.DnColor.BackColor, m_objGS.Content.ForeColor)))
            If NewValue > OldValue Then
                gr.FillPolygon(br, New Point() {New Point(0, 8), New Point(7, 0), New Point(14, 8)}) ' up
            ElseIf NewValue < OldValue Then
                gr.FillPolygon(br, New Point() {New Point(0, 0), New Point(7, 7), New Point(14, 0)}) ' down
            Else
                gr.FillRectangle(br, New Rectangle(4, 1, 8, 2))
                gr.FillRectangle(br, New Rectangle(4, 5, 8, 2))

            End If
            br.Dispose() : gr.Dispose()
            Return bm
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Collects the nonzero SettingsID of every market watch form, whether it is a standalone MDI
    ''' child or sits on a tab of a tabs form, and returns the lowest positive ID not in use.
    ''' </summary>
    Private Function GetSettingsID() As Integer
        Try
            Dim aiIDs As Integer() = {}
            Dim objFrmTabs As frmTabsMW
            Dim objFrmMW As frmMarketWatch
            For Each Frm As Form In g_objMDINeutrino.MdiChildren
                If Frm.Name.ToUpper = "FRMTABS" AndAlso TypeOf Frm Is frmTabsMW Then
                    objFrmTabs = CType(Frm, frmTabsMW)
                    For Each oTab As TabPage In objFrmTabs.tabForms.TabPages
                        ' A tab of another kind (a spread watch) holds no market watch ID.
                        If Not TypeOf oTab.Controls(0) Is frmMarketWatch Then Continue For
                        objFrmMW = CType(oTab.Controls(0), frmMarketWatch)
                        If objFrmMW.SettingsID <> 0 Then
                            ReDim Preserve aiIDs(aiIDs.Length)
                            aiIDs(aiIDs.Length - 1) = objFrmMW.SettingsID
                        End If
                    Next

                ElseIf Frm.Name.ToUpper = "FRMTABSMW" AndAlso TypeOf Frm Is frmTabsMW Then
                    objFrmTabs = CType(Frm, frmTabsMW)
                    For Each otab As TabPage In objFrmTabs.tabForms.TabPages
                        If Not TypeOf otab.Controls(0) Is frmMarketWatch Then Continue For
                        objFrmMW = CType(otab.Controls(0), frmMarketWatch)
                        If objFrmMW.SettingsID <> 0 Then
                            ReDim Preserve aiIDs(aiIDs.Length)
                            aiIDs(aiIDs.Length - 1) = objFrmMW.SettingsID
                        End If
                    Next

                ElseIf Frm.Name.ToUpper = "FRMMARKETWATCH" Then
                    objFrmMW = CType(Frm, frmMarketWatch)
                    If objFrmMW.SettingsID <> 0 Then
                        ReDim Preserve aiIDs(aiIDs.Length)
                        aiIDs(aiIDs.Length - 1) = objFrmMW.SettingsID
                    End If
                End If
            Next
            ' For example, IDs {4, 1, 2} sort to {1, 2, 4}, and index 2 finds 3 < 4, so 3 is
            ' returned; for {1, 2, 3} the result is 4; with no IDs the result is -1, and after a
            ' logged exception it is 0.
            If aiIDs.Length > 0 Then
                ' Sort ID values and find missing one
                Array.Sort(aiIDs)
                For index As Integer = 0 To aiIDs.Length - 1
                    If (index + 1) < aiIDs(index) Then Return index + 1
                Next
                Return aiIDs.Length + 1
            Else
                Return -1
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Runs only when m_bSaveMWDef is set; it saves the token list and then writes the grid and
    ''' form settings.
    ''' </summary>
    Private Sub SaveMWDefaults()
        Try
            If m_bSaveMWDef = True Then
                Dim strFileName As String
                strFileName = Application.StartupPath & "\" & gblVar.UserID & "\" & "MWTokens.dat"
                ' The file is also rewritten when the list is empty but a saved file exists, so an
                ' emptied list replaces the earlier tokens.
                If AllTokens.Length > 0 OrElse System.IO.File.Exists(strFileName) Then
                    Dim ht As New Hashtable
                    Dim al As ArrayList = New ArrayList
                    ' The order name, dirty flag, tokens must match the cSTKLSTNM, cDIRTY and
                    ' cTOKENS indices that RestoreSavedTokens reads.
                    al.Add(m_sStockListName)
                    al.Add(m_bDirty)
                    al.Add(AllTokens)
                    ht.Add(Me.Name, al)

                    Dim lst As New ArrayList
                    lst.Add(ht)

                    Dim FileToWrite As New clsFileIO
                    FileToWrite.Serialize2File(lst, strFileName)
                End If

                Dim OrigName, Grid_File_Name As String
                OrigName = m_objGS.GridName
                ' The shared settings objects are renamed to this grid's Tag and this form's Name
                ' only for the write, then given back their original names.
                m_objGS.GridName = cfgMarketWatch.Tag.ToString
                m_objGS.Dirty = m_bDirty
                m_objGS.WriteSettings("")
                m_objGS.GridName = OrigName

                Grid_File_Name = m_objFS.FormName
                m_objFS.FormName = Me.Name
                m_objFS.WriteSettings("")
                m_objFS.FormName = Grid_File_Name
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ' Restore tokens added earlier through Save to Defaults option
    Private Sub RestoreSavedTokens()
        Try
            Dim strFileName As String
            strFileName = Application.StartupPath & "\" & gblVar.UserID & "\" & "MWTokens.dat"
            If System.IO.File.Exists(strFileName) Then
                Dim FileToRead As New clsFileIO
                Dim alFile As New ArrayList
                FileToRead.ReadBinaryFile(strFileName, alFile)
                If Not alFile Is Nothing Then
                    Dim htForms As Hashtable
                    Dim al As ArrayList
                    Dim ScripCodes() As UInt32
                    htForms = DirectCast(alFile(0), Hashtable)
                    ' Only the entry stored under the key "frmMarketWatch" is read back.
                    al = htForms("frmMarketWatch")

                    m_sStockListName = al(cSTKLSTNM).ToString
                    m_bDirty = CType(al(cDIRTY), Boolean)
                    ScripCodes = CType(al(cTOKENS), UInt32())

                    If Not ScripCodes Is Nothing Then
                        ' The saved list name and dirty flag are restored before the tokens are
                        ' added.
                        AddScrips2MW(ScripCodes, True, False)
                    End If
                End If
                FileToRead = Nothing
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the selected stock list into the grid; it handles stored values that are either token
    ''' arrays or string arrays and ignores any other type.
    ''' </summary>
    Private Sub LoadStockList()
        Try
            ' Get scripcodes for selected stock list
            Dim iTokens() As UInt32, objTokens As Object = g_objSL.GetValue(g_objSL.SelectedKey)
            ReDim iTokens(-1)
            If TypeOf objTokens Is UInt32() Then
                iTokens = objTokens : AddScrips2MW(iTokens, True, False) : Exit Sub
            ElseIf TypeOf objTokens Is String() Then
                Dim sTok() As String = objTokens
                Dim i As UInt32
                For Each Tok As String In sTok
                    ' A string that converts to 999999000 or more is taken as a token as it
                    ' stands.
                    If Conv2Int(Tok) >= 999999000 Then
                        ReDim Preserve iTokens(iTokens.Length) : iTokens(iTokens.Length - 1) = Conv2UInt(Tok)
                    Else
                        ' Any other entry is "ET|name|kind": the first character of ET is the
                        ' exchange, the second is the exchange type, and an entry with fewer than
                        ' three fields raises an exception that is logged, so nothing is added.
                        Dim sInstTokens() As String = Tok.Split("|"c)
                        Dim sExch As String = sInstTokens(0).Substring(0, 1)
                        Dim sExchType As String = sInstTokens(0).Substring(1, 1)
                        Dim Seg As GalneVex.Custom.ExchSegment = GetSegment(sExch, sExchType)
                        Dim Expiry() As String = g_objScripMaster.GetExpiries(Seg, sInstTokens(1), "XX", False)
                        If Expiry.Length > 0 Then
                            Dim sExp As String = Expiry(0)
                            ' For example, with expiries {e1, e2, e3} a kind other than "C" uses
                            ' e2 and "C" uses e1; when there are no expiries the entry is skipped.
                            If sInstTokens(2) <> "C" AndAlso Expiry.Length >= 2 Then sExp = Expiry(1)
                            i = g_objScripMaster.GetToken(Seg, sInstTokens(1), "XX", sExp, "")
                            ReDim Preserve iTokens(iTokens.Length) : iTokens(iTokens.Length - 1) = i
                        End If
                    End If
                Next
                AddScrips2MW(iTokens, True, False) : Exit Sub
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub


End Class

#Region " Imports directives "
Imports ClassLibrary
Imports ClassLibrary.mdlCommon
Imports GalneVex
Imports GalneVex.Custom
Imports C1.Win.C1FlexGrid
Imports TechStudies.mdlStruct
#End Region

' The quotes of the market watch: the broadcast handlers (mdlResponsesBC) hand every packet to each
' open watch, which updates the row of its token; and the members other windows ask the watch for.
Partial Public Class frmMarketWatch
    Inherits System.Windows.Forms.Form

#Region " Delegates "
    Private Delegate Function dgProcessMW_F(ByVal stMW As MktWatch) As Boolean
    Private Delegate Function dgProcessTouchline(ByVal stTL As CashNSE_Trans.BSETouchline) As Boolean
    Private Delegate Function dgProcessBidOffer(ByVal stMD As MktDepth) As Boolean
    Private Delegate Function dgProcessBBO(ByVal stBBO As BestBidOff) As Boolean
    Private Delegate Function dgProcessBestBidOff(ByVal stBO As IMBestBidOff) As Boolean
    Private Delegate Sub dgProcessOIArray(ByVal BytesRecd() As Byte)
    Private Delegate Sub dgProcessOI(ByVal stOI As CashNSE_Trans.FnoNSE_OI)
    Private Delegate Function dgGetMWDataByToken(ByVal iToken As UInt32) As MktWatch
    Private Delegate Function dgGetTokens() As UInt32()
    Private Delegate Sub dgOnChangeInTrdValDiv(ByVal iOldDiv As Integer)
    Private Delegate Sub dgOnChangeInAmtFormat()
#End Region

#Region " Broadcast handlers "
    ''' <summary>
    ''' A full quote. True when the watch holds the token (the feed of the token is then kept).
    ''' </summary>
    Public Function ProcessMW_F(ByVal stMW As MktWatch) As Boolean
        Dim iRow As Integer
        Try
            If Me.IsDisposed OrElse Not Me.IsHandleCreated Then Return False
            If Me.InvokeRequired Then Return CBool(Me.Invoke(New dgProcessMW_F(AddressOf ProcessMW_F), stMW))
            iRow = RowPosnInMW(stMW.Token)
            If iRow = -1 Then Return False
            UpdateRow(cfgMarketWatch.Rows(iRow), stMW)
            Return True
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' A touchline (BSE cash): last trade and best bid/offer only; the rest of the row stays.
    ''' </summary>
    Public Function ProcessTouchline(ByVal stTL As CashNSE_Trans.BSETouchline) As Boolean
        Dim iRow As Integer, gr As Row, stMW As MktWatch, Seg As ExchSegment
        Try
            If Me.IsDisposed OrElse Not Me.IsHandleCreated Then Return False
            If Me.InvokeRequired Then Return CBool(Me.Invoke(New dgProcessTouchline(AddressOf ProcessTouchline), stTL))
            iRow = RowPosnInMW(CUInt(stTL.Token))
            If iRow = -1 Then Return False
            gr = cfgMarketWatch.Rows(iRow)
            Seg = RetrieveSegment(gr)
            UpdateTrade(gr, stTL.LastRate, stTL.LastQty, stTL.TotalQty, stTL.Time, Seg)
            ' The kept quote takes the touchline too, so GetMWData gives the latest rates.
            stMW = GetRowMW(iRow)
            stMW.Segment = Seg
            stMW.LastRate = stTL.LastRate : stMW.LastQty = stTL.LastQty : stMW.TotalQty = stTL.TotalQty
            stMW.BidQty = stTL.BidQty : stMW.BidRate = stTL.BidRate
            stMW.OffQty = stTL.OffQty : stMW.OffRate = stTL.OffRate
            stMW._Time = stTL._Time
            KeepMW(gr, stMW)
            UpdateBidOffer(gr, stTL.BidQty, stTL.BidRate, stTL.OffQty, stTL.OffRate, Seg)
            Return True
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Market depth: level 0 is the best bid and level 5 the best offer.
    ''' </summary>
    Public Function ProcessBidOffer(ByVal stMD As MktDepth) As Boolean
        Dim iRow As Integer, gr As Row
        Try
            If Me.IsDisposed OrElse Not Me.IsHandleCreated Then Return False
            If Me.InvokeRequired Then Return CBool(Me.Invoke(New dgProcessBidOffer(AddressOf ProcessBidOffer), stMD))
            iRow = RowPosnInMW(stMD.Token)
            If iRow = -1 OrElse stMD.Data Is Nothing OrElse stMD.Data.Length < 6 Then Return iRow <> -1
            gr = cfgMarketWatch.Rows(iRow)
            SetCell(gr, cTIME, stMD.Time.ToString("HH:mm:ss"))
            UpdateBidOffer(gr, Qty2UInt(stMD.Data(0).Qty), stMD.Data(0).Price, Qty2UInt(stMD.Data(5).Qty), stMD.Data(5).Price, RetrieveSegment(gr), stMD.TBidQ, stMD.TOffQ)
            Return True
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Best bid and offer: entry 0 is the bid, entry 1 the offer.
    ''' </summary>
    Public Function ProcessBBO(ByVal stBBO As BestBidOff) As Boolean
        Dim iRow As Integer, gr As Row
        Try
            If Me.IsDisposed OrElse Not Me.IsHandleCreated Then Return False
            If Me.InvokeRequired Then Return CBool(Me.Invoke(New dgProcessBBO(AddressOf ProcessBBO), stBBO))
            iRow = RowPosnInMW(stBBO.Token)
            If iRow = -1 OrElse stBBO.Data Is Nothing OrElse stBBO.Data.Length < 2 Then Return iRow <> -1
            gr = cfgMarketWatch.Rows(iRow)
            SetCell(gr, cTIME, stBBO.Time.ToString("HH:mm:ss"))
            UpdateBidOffer(gr, Qty2UInt(stBBO.Data(0).Qty), stBBO.Data(0).Price, Qty2UInt(stBBO.Data(1).Qty), stBBO.Data(1).Price, RetrieveSegment(gr), stBBO.TBidQ, stBBO.TOffQ)
            Return True
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Best bid and offer of the IM feed (prices in hundredths, no totals).
    ''' </summary>
    Public Function ProcessBestBidOff(ByVal stBO As IMBestBidOff) As Boolean
        Dim iRow As Integer, gr As Row
        Try
            If Me.IsDisposed OrElse Not Me.IsHandleCreated Then Return False
            If Me.InvokeRequired Then Return CBool(Me.Invoke(New dgProcessBestBidOff(AddressOf ProcessBestBidOff), stBO))
            iRow = RowPosnInMW(stBO.Token)
            If iRow = -1 Then Return False
            gr = cfgMarketWatch.Rows(iRow)
            UpdateBidOffer(gr, Qty2UInt(stBO.BidQty), stBO.BidPrice, Qty2UInt(stBO.OffQty), stBO.OffPrice, RetrieveSegment(gr))
            Return True
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' A run of open interest records (FnoNSE_OI, one after another); each goes to ProcessOI.
    ''' </summary>
    Public Sub ProcessOIArray(ByVal BytesRecd() As Byte)
        Dim iSize As Integer, abyRec() As Byte, stOI As CashNSE_Trans.FnoNSE_OI
        Try
            If Me.IsDisposed OrElse Not Me.IsHandleCreated OrElse BytesRecd Is Nothing Then Exit Sub
            If Me.InvokeRequired Then Me.Invoke(New dgProcessOIArray(AddressOf ProcessOIArray), New Object() {BytesRecd}) : Exit Sub
            iSize = Runtime.InteropServices.Marshal.SizeOf(GetType(CashNSE_Trans.FnoNSE_OI))
            ReDim abyRec(iSize - 1)
            For iOffset As Integer = 0 To BytesRecd.Length - iSize Step iSize
                Array.Copy(BytesRecd, iOffset, abyRec, 0, iSize)
                stOI = CType(ClientServer.mdlCommon.Bytes2Struct(abyRec, GetType(CashNSE_Trans.FnoNSE_OI)), CashNSE_Trans.FnoNSE_OI)
                If stOI.Token <> 0 Then ProcessOI(stOI)
            Next
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Open interest of a derivative: OI, its change, the change in percent of the OI before it,
    ''' and the day's high and low OI.
    ''' </summary>
    Public Sub ProcessOI(ByVal stOI As CashNSE_Trans.FnoNSE_OI)
        Dim iRow As Integer, gr As Row, stMW As MktWatch
        Try
            If Me.IsDisposed OrElse Not Me.IsHandleCreated Then Exit Sub
            If Me.InvokeRequired Then Me.Invoke(New dgProcessOI(AddressOf ProcessOI), New Object() {stOI}) : Exit Sub
            iRow = RowPosnInMW(stOI.Token)
            If iRow = -1 Then Exit Sub
            gr = cfgMarketWatch.Rows(iRow)
            UpdateOI(gr, stOI.OpenInterest, stOI.DeltaOI, stOI.DayHiOI, stOI.DayLoOI)
            stMW = GetRowMW(iRow)
            If Not TypeOf gr.UserData Is MktWatch Then stMW.Segment = RetrieveSegment(gr)
            stMW.OpenInterest = stOI.OpenInterest : stMW.DeltaOI = stOI.DeltaOI
            stMW.DayHiOI = stOI.DayHiOI : stMW.DayLoOI = stOI.DayLoOI
            KeepMW(gr, stMW)
            PopRow2XL(gr)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
#End Region

#Region " Row updates "
    ' Puts a full quote in its row; the colour of a changed price shows its direction.
    Private Sub UpdateRow(ByVal gr As Row, ByVal stMW As MktWatch)
        Dim Seg As ExchSegment = stMW.Segment
        UpdateTrade(gr, stMW.LastRate, stMW.LTQ, stMW.TotalQty, stMW.Time, Seg)
        UpdateNDisplay(gr, cHIGH, stMW.High, Seg)
        UpdateNDisplay(gr, cLOW, stMW.Low, Seg)
        Display(gr.Index, cfgMarketWatch.Cols.IndexOf(cOPEN), stMW.OpenRate, Seg)
        Display(gr.Index, cfgMarketWatch.Cols.IndexOf(cPCLOSE), stMW.PClose, Seg)
        Display(gr.Index, cfgMarketWatch.Cols.IndexOf(cWAVGRT), stMW.AvgRate, Seg)
        Display(gr.Index, cfgMarketWatch.Cols.IndexOf(cUPPERCIR), stMW.UpperCircuit, Seg)
        Display(gr.Index, cfgMarketWatch.Cols.IndexOf(cLOWERCIR), stMW.LowerCircuit, Seg)
        ' % change and net change are against the previous close, which only a full quote carries.
        UpdateChange(gr, stMW.LastRate, stMW.PClose)
        ' Turnover in the units of the trade value divisor (lakhs by default).
        Dim dValue As Double = stMW.AvgRate
        Dim sInstType As String = Conv2Str(gr(cINSTTYPE)).Trim.ToUpper
        ' Options (any type but cash and FUT) may count their strike in the value, as the preference says.
        If gblPref.InclStrikePriceInTurnOver AndAlso sInstType <> String.Empty AndAlso sInstType <> "FUT" Then dValue += Conv2Dbl(gr(cSTRIKEPRICE))
        SetCell(gr, cTURNOVER, Math.Round(Divide(dValue * stMW.TotalQty, gblPref.TrdValDivisor), 2))
        If stMW.OpenInterest <> 0 Then UpdateOI(gr, stMW.OpenInterest, stMW.DeltaOI, stMW.DayHiOI, stMW.DayLoOI)
        KeepMW(gr, stMW)
        ' Last, as it also writes the row to Excel while DDE to Excel is on.
        UpdateBidOffer(gr, stMW.BidQty, stMW.BidRate, stMW.OffQty, stMW.OffRate, Seg, stMW.TBidQ, stMW.TOffQ)
    End Sub

    ' The last trade: rate (with the up/down arrow), quantity, volume and times.
    Private Sub UpdateTrade(ByVal gr As Row, ByVal sngLastRate As Single, ByVal iLastQty As UInt32, ByVal iTotalQty As UInt32, ByVal dtTime As Date, ByVal Seg As ExchSegment)
        Dim iCol As Integer
        Dim sTime As String = dtTime.ToString("HH:mm:ss")
        SetCell(gr, cTIME, sTime)
        ' A trade has happened when the volume moves.
        If iTotalQty <> 0 AndAlso Conv2Dbl(gr(cVOLUME)) <> iTotalQty Then SetCell(gr, cLTT, sTime)
        iCol = cfgMarketWatch.Cols.IndexOf(cINDICATOR)
        If iCol <> -1 AndAlso Conv2Sng(gr(cLASTRATE)) <> 0 Then
            ' The arrow it replaces is freed here, on the window's thread.
            Dim imgOld As Image = cfgMarketWatch.GetCellImage(gr.Index, iCol)
            cfgMarketWatch.SetCellImage(gr.Index, iCol, getIconMW(Conv2Sng(gr(cLASTRATE)), sngLastRate))
            If imgOld IsNot Nothing Then imgOld.Dispose()
        End If
        UpdateNDisplay(gr, cLASTRATE, sngLastRate, Seg)
        SetCell(gr, cLASTQTY, iLastQty)
        SetCell(gr, cVOLUME, iTotalQty)
        Dim sngPClose As Single = Conv2Sng(gr(cPCLOSE))
        If sngPClose <> 0 Then UpdateChange(gr, sngLastRate, sngPClose)
    End Sub

    Private Sub UpdateChange(ByVal gr As Row, ByVal sngLastRate As Single, ByVal sngPClose As Single)
        If sngPClose = 0 OrElse sngLastRate = 0 Then
            SetCell(gr, cPERC, 0) : SetCell(gr, cNETCHANGE, 0)
        Else
            SetCell(gr, cPERC, Math.Round((sngLastRate - sngPClose) / sngPClose * 100, 2))
            SetCell(gr, cNETCHANGE, Math.Round(CDec(sngLastRate) - CDec(sngPClose), 4))
        End If
        ' With the preference on, the symbol is coloured by the last rate against the previous close.
        Dim iCol As Integer = cfgMarketWatch.Cols.IndexOf(cSYMBOL)
        If gblPref.ApplyStyle2Symbol AndAlso iCol <> -1 AndAlso sngPClose <> 0 Then cfgMarketWatch.SetCellStyle(gr.Index, iCol, GetCellStyle(sngPClose, sngLastRate))
    End Sub

    Private Sub UpdateOI(ByVal gr As Row, ByVal iOI As Integer, ByVal iDeltaOI As Integer, ByVal iDayHiOI As Integer, ByVal iDayLoOI As Integer)
        SetCell(gr, cOPENINT, iOI)
        SetCell(gr, cDELTAOI, iDeltaOI)
        ' For example OI 1200 after a change of 200 is 20% up on the 1000 before it.
        SetCell(gr, cOIPERCHG, Math.Round(Divide(iDeltaOI, iOI - iDeltaOI) * 100, 2))
        If iDayHiOI <> 0 Then SetCell(gr, cOIHIGH, iDayHiOI)
        If iDayLoOI <> 0 Then SetCell(gr, cOILOW, iDayLoOI)
    End Sub

    ' A price cell coloured up or down against its previous value; the first value is only shown.
    Private Sub UpdateNDisplay(ByVal gr As Row, ByVal sCol As String, ByVal sngNewValue As Single, ByVal Seg As ExchSegment)
        Dim iCol As Integer = cfgMarketWatch.Cols.IndexOf(sCol)
        If iCol = -1 Then Exit Sub
        Dim sngOldValue As Single = Conv2Sng(gr(iCol))
        If sngOldValue <> 0 Then
            gr(iCol) = sngNewValue
            cfgMarketWatch.SetCellStyle(gr.Index, iCol, GetCellStyle(sngOldValue, sngNewValue, Seg))
        Else
            Display(gr.Index, iCol, sngNewValue, Seg)
        End If
    End Sub

    ''' <summary>
    ''' Writes a price into a cell; segments quoted to four decimals get the four-decimal style
    ''' (the same segments as GetCellStyle). A column that is not there (-1) is skipped.
    ''' </summary>
    Private Sub Display(ByVal iRow As Integer, ByVal iCol As Integer, ByVal sngNewValue As Single, ByVal Seg As ExchSegment)
        Try
            If iCol = -1 Then Exit Sub
            cfgMarketWatch(iRow, iCol) = sngNewValue
            If (Seg = ExchSegment.NONMAG OrElse Seg = ExchSegment.NSECurr) AndAlso Not m_EqStyleCurr Is Nothing Then cfgMarketWatch.SetCellStyle(iRow, iCol, m_EqStyleCurr)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ' A cell by column name; a column the layout lacks is skipped.
    Private Sub SetCell(ByVal gr As Row, ByVal sCol As String, ByVal objValue As Object)
        Dim iCol As Integer = cfgMarketWatch.Cols.IndexOf(sCol)
        If iCol <> -1 Then gr(iCol) = objValue
    End Sub

    ' The row's quote is kept in its UserData (GetRowMW) and by token (MWInfo, GetMWData).
    Private Sub KeepMW(ByVal gr As Row, ByVal stMW As MktWatch)
        gr.UserData = stMW
        If stMW.Token <= Integer.MaxValue Then m_htMW(CInt(stMW.Token)) = stMW
    End Sub

    Private Shared Function Qty2UInt(ByVal iQty As Integer) As UInt32
        If iQty < 0 Then Return 0UI
        Return CUInt(iQty)
    End Function
#End Region

#Region " Rows "
    ''' <summary>
    ''' Row of the scrip iToken; -1 when the watch does not hold it. Separator rows are skipped.
    ''' </summary>
    Private Function RowPosnInMW(ByVal iToken As UInt32) As Integer
        With cfgMarketWatch
            Dim iCol As Integer = .Cols.IndexOf(cTOKEN)
            If iCol = -1 OrElse iToken = 0 Then Return -1
            For i As Integer = .Rows.Fixed To .Rows.Count - 1
                If .Rows(i).Caption <> Chr(160) AndAlso Conv2UInt(.Rows(i)(iCol)) = iToken Then Return i
            Next
        End With
        Return -1
    End Function

    ' Segment of a row: that of its last quote, else the scrip master's; None on a separator.
    Private Function RetrieveSegment(ByVal oRow As Row) As ExchSegment
        If oRow.Caption = Chr(160) Then Return ExchSegment.None
        If TypeOf oRow.UserData Is MktWatch Then Return CType(oRow.UserData, MktWatch).Segment
        Return g_objScripMaster.GetSegment(Conv2UInt(oRow(cTOKEN)))
    End Function

    ''' <summary>
    ''' The tokens of the scrips in the watch, separators left out. Callable from any thread.
    ''' </summary>
    Public Function GetTokens() As UInt32()
        Dim alTokens As New ArrayList, iToken As UInt32
        Try
            If Me.InvokeRequired Then Return CType(Me.Invoke(New dgGetTokens(AddressOf GetTokens)), UInt32())
            With cfgMarketWatch
                If .Cols.IndexOf(cTOKEN) = -1 Then Return New UInt32() {}
                For i As Integer = .Rows.Fixed To .Rows.Count - 1
                    If .Rows(i).Caption = Chr(160) Then Continue For
                    iToken = Conv2UInt(.Rows(i)(cTOKEN))
                    If iToken <> 0 Then alTokens.Add(iToken)
                Next
            End With
            Return CType(alTokens.ToArray(GetType(UInt32)), UInt32())
        Catch ex As Exception
            ErrorLog(ex)
            Return New UInt32() {}
        End Try
    End Function

    ''' <summary>
    ''' The last quote of iToken (a blank one when none came yet or the watch lacks it).
    ''' </summary>
    Public Function GetMWData(ByVal iToken As UInt32) As MktWatch
        If iToken > Integer.MaxValue Then Return New MktWatch
        Return MWInfo(CInt(iToken))
    End Function

    ''' <summary>
    ''' The quote of iToken's row; a blank quote of the token when the watch lacks it.
    ''' </summary>
    Public Function GetMWDataByToken(ByVal iToken As UInt32) As MktWatch
        Dim iRow As Integer, stMW As New MktWatch
        Try
            If Me.InvokeRequired Then Return CType(Me.Invoke(New dgGetMWDataByToken(AddressOf GetMWDataByToken), iToken), MktWatch)
            iRow = RowPosnInMW(iToken)
            If iRow <> -1 Then Return GetRowMW(iRow)
            stMW.Token = iToken
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return stMW
    End Function

    ''' <summary>
    ''' Adds the scrips of the watch, with their last rate and % change, to the ticker's list
    ''' (tokens already in it are left).
    ''' </summary>
    Public Sub UpdateTickerCash(ByRef stTC As TickerCash)
        Dim alData As New ArrayList, stTD As TickerData
        Try
            If Not stTC.TickerData Is Nothing Then alData.AddRange(stTC.TickerData)
            For Each iToken As UInt32 In GetTokens()
                Dim bFound As Boolean = False
                For Each stOld As TickerData In alData
                    If stOld.Token = iToken Then bFound = True : Exit For
                Next
                If bFound Then Continue For
                Dim iRow As Integer = RowPosnInMW(iToken)
                stTD = New TickerData
                stTD.Token = iToken
                stTD.LastRate = Conv2Sng(cfgMarketWatch(iRow, cLASTRATE))
                stTD.LastQty = Conv2Int(cfgMarketWatch(iRow, cLASTQTY))
                stTD.PerChg = Conv2Sng(cfgMarketWatch(iRow, cPERC))
                alData.Add(stTD)
            Next
            stTC.TickerData = CType(alData.ToArray(GetType(TickerData)), TickerData())
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
#End Region

#Region " Windows of a row "
    ' Chart and market depth of the row, as the preferences open them on a click or double click.
    Private Sub OpenMD_Chart(ByVal MouseAction As OpenWindowOption, ByVal iRow As Integer)
        Try
            If Not IsScripRow(iRow) Then Exit Sub
            If (MouseAction = OpenWindowOption.Click AndAlso gblPref.OpenChartOn = eOpenOn.SingleClick) OrElse _
               (MouseAction = OpenWindowOption.DoubleClick AndAlso gblPref.OpenChartOn = eOpenOn.DoubleClick) Then
                OpenChart(iRow)
            End If
            If (MouseAction = OpenWindowOption.Click AndAlso gblPref.OpenMktDepthOn = eOpenOn.SingleClick) OrElse _
               (MouseAction = OpenWindowOption.DoubleClick AndAlso gblPref.OpenMktDepthOn = eOpenOn.DoubleClick) Then
                OpenMarketDepth(iRow)
            End If
            ' A held modifier applies to the window opened with it only.
            m_bAltPressed = False : m_bCtrlPressed = False : m_bShiftPressed = False
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ' The chart of the row, seeded with the day's open, high, low, average and previous close.
    Private Sub OpenChart(ByVal iRow As Integer, Optional ByVal ChartPeriod As eChartPeriod = eChartPeriod.IntraDay)
        Dim stMW As MktWatch, stCI As New ChartInfo
        Try
            If Not IsScripRow(iRow) Then Exit Sub
            stMW = GetRowMW(iRow)
            With stCI
                .Open = stMW.OpenRate : .High = stMW.High : .Low = stMW.Low
                .ATP = stMW.AvgRate : .PrevClose = stMW.PClose : .LTP = stMW.LastRate
            End With
            mdlChart.OpenChart(m_bCtrlPressed, stMW.Token, Conv2Str(cfgMarketWatch(iRow, cSYMBOL)), stCI, New Rectangle(0, 0, 0, 0), ChartPeriod, False)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub OpenMarketDepth(ByVal iRow As Integer)
        Dim stMW As MktWatch
        Try
            If Not IsScripRow(iRow) Then Exit Sub
            stMW = GetRowMW(iRow)
            mdlCommon1.OpenMarketDepth(stMW.Token, stMW, New Rectangle(0, 0, 0, 0))
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ' Security info for a cash (and NSE currency) scrip, the contract specification for the rest,
    ' as the menu item (mnuContractInfo) does.
    Private Sub OpenContractSpec(ByVal iRow As Integer)
        Dim stMW As MktWatch
        Try
            If Not IsScripRow(iRow) Then Exit Sub
            stMW = GetRowMW(iRow)
            Select Case g_objScripMaster.GetSegment(stMW.Token)
                Case ExchSegment.NSECash, ExchSegment.BSECash, ExchSegment.NSECurr
                    mdlCommon1.OpenSecurityInfo(stMW.Token, stMW)
                Case Else
                    mdlCommon1.OpenContractSpec(stMW.Token, stMW)
            End Select
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Gives the option calculator the scrips of the selected row: for an option its call and put
    ''' (strike and expiry), its future and cash scrip; for a future or cash scrip the pair of them.
    ''' Rates the watch already has are passed on at once.
    ''' </summary>
    Public Sub FillOptCalcData()
        Dim iRow As Integer, iToken As UInt32, sInstType As String
        Try
            iRow = cfgMarketWatch.Row
            If Not IsScripRow(iRow) OrElse g_ofrmOptCalc Is Nothing OrElse g_ofrmOptCalc.IsDisposed Then Exit Sub
            iToken = Conv2UInt(cfgMarketWatch(iRow, cTOKEN))
            sInstType = Conv2Str(cfgMarketWatch(iRow, cINSTTYPE)).Trim.ToUpper
            With g_ofrmOptCalc
                If sInstType = String.Empty Then
                    .CashToken = iToken : .FutToken = g_objScripMaster.GetCurrExpToken(Conv2Str(cfgMarketWatch(iRow, cSYMBOL)))
                    .CallToken = 0 : .PutToken = 0
                ElseIf sInstType = "FUT" Then
                    .FutToken = iToken : .CashToken = g_objScripMaster.GetCashToken(iToken)
                    .CallToken = 0 : .PutToken = 0
                Else
                    .FutToken = g_objScripMaster.GetFutToken(iToken) : .CashToken = g_objScripMaster.GetCashToken(iToken)
                    .CallToken = g_objScripMaster.GetCallToken(iToken) : .PutToken = g_objScripMaster.GetPutToken(iToken)
                End If
                For Each iTok As UInt32 In New UInt32() {.FutToken, .CashToken, .CallToken, .PutToken}
                    Dim iTokRow As Integer = RowPosnInMW(iTok)
                    If iTokRow <> -1 Then .ProcessMW_F(GetRowMW(iTokRow))
                Next
            End With
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
#End Region

#Region " Preferences and grid settings "
    ''' <summary>
    ''' The trade value divisor changed from iOldDiv: the turnover column is put in the new units.
    ''' </summary>
    Public Sub OnChangeInTrdValDiv(ByVal iOldDiv As Integer)
        Try
            If Me.InvokeRequired Then Me.Invoke(New dgOnChangeInTrdValDiv(AddressOf OnChangeInTrdValDiv), New Object() {iOldDiv}) : Exit Sub
            Dim iCol As Integer = cfgMarketWatch.Cols.IndexOf(cTURNOVER)
            If iCol = -1 Then Exit Sub
            For i As Integer = cfgMarketWatch.Rows.Fixed To cfgMarketWatch.Rows.Count - 1
                If IsScripRow(i) AndAlso Not cfgMarketWatch(i, iCol) Is Nothing Then
                    cfgMarketWatch(i, iCol) = Math.Round(Divide(Conv2Dbl(cfgMarketWatch(i, iCol)) * iOldDiv, gblPref.TrdValDivisor), 2)
                End If
            Next
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub OnChangeInAmtFormat()
        Try
            If Me.InvokeRequired Then Me.Invoke(New dgOnChangeInAmtFormat(AddressOf OnChangeInAmtFormat)) : Exit Sub
            ApplyAmtFormat()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ' The amount format of the preferences on the price and value columns.
    Private Sub ApplyAmtFormat()
        Dim iCol As Integer
        For Each sCol As String In New String() {cBUYRATE, cSELLRATE, cLASTRATE, cOPEN, cHIGH, cLOW, cPCLOSE, cWAVGRT, cNETCHANGE, cUPPERCIR, cLOWERCIR, cTURNOVER}
            iCol = cfgMarketWatch.Cols.IndexOf(sCol)
            If iCol <> -1 Then cfgMarketWatch.Cols(iCol).Format = gblPref.AmtFormat
        Next
    End Sub

    ''' <summary>
    ''' Called by the tab window once the watch sits in its page: the columns of the watch, their
    ''' amount format, and the caption on the tab.
    ''' </summary>
    Public Sub ApplyGridSettings()
        Try
            SetUpWatchGrid(cfgMarketWatch, m_aMWCols, m_aMWHiddenCols)
            ApplyAmtFormat()
            UpdateCaption()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
#End Region

End Class

#Region " Imports "
Imports C1.Win.C1FlexGrid
Imports ClassLibrary.mdlCommon
Imports GalneVex
Imports GalneVex.Custom
#End Region

' The rows of the spread market watch: a row per spread contract, and the best bid/offer and open
' interest the broadcast handlers (mdlResponsesBC) bring for them.
Partial Public Class frmSpreadMW
    Inherits System.Windows.Forms.Form

    Private Delegate Function dgProcessBBO(ByVal stBBO As SpdBestBO) As Boolean
    Private Delegate Sub dgProcessOIArray(ByVal BytesRecd() As Byte)

    ''' <summary>
    ''' A row per spread contract at the end of the grid (the separators a saved list holds are
    ''' put at the end as well, so the list keeps its order); a spread the watch already holds, or
    ''' one the spread master does not know (no near month token), is left out. The last row added
    ''' becomes the current one unless bAppend.
    ''' </summary>
    Private Sub PopulateGrid(ByVal stData() As mdlCommon1.SpdContDetails, Optional ByVal bAppend As Boolean = False)
        Dim gr As Row
        Try
            If stData Is Nothing Then Exit Sub
            For Each stCont As mdlCommon1.SpdContDetails In stData
                If stCont.NrMonToken = 0 OrElse RowPosnInMW(stCont.NrMonToken & "," & stCont.FrMonToken) <> -1 Then Continue For
                gr = cfgMarketWatch.Rows.Add()
                SetCell(gr, cSEGMENT, GetSegmentName(CInt(stCont.Segment), g_sSegmentFormat))
                SetCell(gr, cNRMONTOKEN, stCont.NrMonToken)
                SetCell(gr, cFRMONTOKEN, stCont.FrMonToken)
                SetCell(gr, cSPDSYMBOL, stCont.Name)
                ' An expiry of 0 means none, and the cell is left blank.
                If stCont._NrMonExpiry <> 0 Then SetCell(gr, cNRMONEXPIRY, stCont.NrMonExpiry.ToString("ddMMMyy"))
                If stCont._FrMonExpiry <> 0 Then SetCell(gr, cFRMONEXPIRY, stCont.FrMonExpiry.ToString("ddMMMyy"))
                If Not bAppend Then cfgMarketWatch.Row = gr.Index
            Next
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Best bid and offer of a spread row, each cell coloured by its move; the totals are written
    ''' when given (above 0). The row then goes to Excel while DDE to Excel is on.
    ''' </summary>
    Private Sub UpdateBidOffer(ByVal gr As Row, ByVal lBidQty As Long, ByVal sngBidRate As Single, ByVal lOffQty As Long, ByVal sngOffRate As Single, ByVal Seg As ExchSegment, Optional ByVal lTBidQ As Int64 = -1, Optional ByVal lTOffQ As Int64 = -1)
        Try
            UpdateCell(gr, cBUYQTY, lBidQty, Seg, False)
            UpdateCell(gr, cBUYRATE, sngBidRate, Seg, True)
            UpdateCell(gr, cSELLRATE, sngOffRate, Seg, True)
            UpdateCell(gr, cSELLQTY, lOffQty, Seg, False)
            If lTBidQ > 0 Then SetCell(gr, cTOTBUYQTY, lTBidQ)
            If lTOffQ > 0 Then SetCell(gr, cTOTSELLQTY, lTOffQ)
            PopRow2XL(gr)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ' A cell coloured up or down against its old value; prices go through Display (four decimals
    ' for its segments).
    Private Sub UpdateCell(ByVal gr As Row, ByVal sCol As String, ByVal dNewValue As Double, ByVal Seg As ExchSegment, ByVal bPrice As Boolean)
        Dim iCol As Integer = cfgMarketWatch.Cols.IndexOf(sCol)
        If iCol = -1 Then Exit Sub
        Dim dOldValue As Double = Conv2Dbl(gr(iCol))
        If bPrice Then Display(gr.Index, iCol, CSng(dNewValue), Seg) Else gr(iCol) = dNewValue
        cfgMarketWatch.SetCellStyle(gr.Index, iCol, GetCellStyle(dOldValue, dNewValue, Seg))
    End Sub

    Private Sub SetCell(ByVal gr As Row, ByVal sCol As String, ByVal objValue As Object)
        Dim iCol As Integer = cfgMarketWatch.Cols.IndexOf(sCol)
        If iCol <> -1 Then gr(iCol) = objValue
    End Sub

    ''' <summary>
    ''' Best bid (entry 0) and offer (entry 1) of a spread. True when the watch holds the spread.
    ''' </summary>
    Public Function ProcessBBO(ByVal stBBO As SpdBestBO) As Boolean
        Dim iRow As Integer, gr As Row
        Try
            If Me.IsDisposed OrElse Not Me.IsHandleCreated Then Return False
            If Me.InvokeRequired Then Return CBool(Me.Invoke(New dgProcessBBO(AddressOf ProcessBBO), New Object() {stBBO}))
            iRow = RowPosnInMW(stBBO.Token1 & "," & stBBO.Token2)
            If iRow = -1 Then Return False
            If stBBO.Data Is Nothing OrElse stBBO.Data.Length < 2 Then Return True
            gr = cfgMarketWatch.Rows(iRow)
            SetCell(gr, cTIME, stBBO.Time)
            UpdateBidOffer(gr, stBBO.Data(0).Qty, stBBO.Data(0).Price, stBBO.Data(1).Qty, stBBO.Data(1).Price, g_objScripMaster.GetSegment(stBBO.Token1), stBBO.TBidQ, stBBO.TOffQ)
            Return True
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' A run of open interest records (FnoNSE_OI, one after another): each leg's OI goes to the
    ''' near or far OI column of every spread it belongs to.
    ''' </summary>
    Public Sub ProcessOIArray(ByVal BytesRecd() As Byte)
        Dim iSize As Integer, abyRec() As Byte, stOI As CashNSE_Trans.FnoNSE_OI, gr As Row
        Try
            If Me.IsDisposed OrElse Not Me.IsHandleCreated OrElse BytesRecd Is Nothing Then Exit Sub
            If Me.InvokeRequired Then Me.Invoke(New dgProcessOIArray(AddressOf ProcessOIArray), New Object() {BytesRecd}) : Exit Sub
            iSize = Runtime.InteropServices.Marshal.SizeOf(GetType(CashNSE_Trans.FnoNSE_OI))
            ReDim abyRec(iSize - 1)
            For iOffset As Integer = 0 To BytesRecd.Length - iSize Step iSize
                Array.Copy(BytesRecd, iOffset, abyRec, 0, iSize)
                stOI = CType(ClientServer.mdlCommon.Bytes2Struct(abyRec, GetType(CashNSE_Trans.FnoNSE_OI)), CashNSE_Trans.FnoNSE_OI)
                If stOI.Token = 0 Then Continue For
                For iRow As Integer = cfgMarketWatch.Rows.Fixed To cfgMarketWatch.Rows.Count - 1
                    gr = cfgMarketWatch.Rows(iRow)
                    If gr.Caption = Chr(160) Then Continue For
                    If Conv2UInt(gr(cNRMONTOKEN)) = stOI.Token Then SetCell(gr, cNEAROI, stOI.OpenInterest)
                    If Conv2UInt(gr(cFRMONTOKEN)) = stOI.Token Then SetCell(gr, cFAROI, stOI.OpenInterest)
                Next
            Next
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Called by the tab window once the watch sits in its page: the columns of the watch and the
    ''' caption on the tab.
    ''' </summary>
    Public Sub ApplyGridSettings()
        Try
            SetUpWatchGrid(cfgMarketWatch, m_aSpdCols, m_aSpdHiddenCols)
            UpdateCaption()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

End Class

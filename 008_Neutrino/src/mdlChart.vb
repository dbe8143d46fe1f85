' Opens a price chart for a scrip token, either by launching an external chart executable with a
' pipe-delimited argument string or by showing the application's own chart forms. On the external
' path, CreateArgs reads the scrip's master row, and the Get_CyberCharts helpers turn its
' exchange, segment, symbol, option type and expiry rank into the text fields of that string. On
' the in-app path, OpenChart picks or creates forms and fills them from cached tick or end-of-day
' data converted by TickData2ChartData or EoDData2ChartData, or it posts a data request and leaves
' drawing to the reply. Each routine logs and swallows its own exceptions, so callers get empty
' results rather than errors.
Imports ClassLibrary.mdlCommon
Imports GalneVex
Imports GalneVex.Custom
Imports xCharts
Imports TechStudies
Imports TechStudies.mdlStruct

Module mdlChart
    ''' <summary>
    ''' The file name is built once, when the module is first touched, so a session running past
    ''' midnight keeps writing to the first day's file; each external-chart open appends one masked
    ''' argument line here.
    ''' </summary>
    Public g_oChartLogs As New ClassLibrary.clsWriteLog(Application.StartupPath & "\logs\ChartReqlog_" & _
                                                        Now.ToString("ddMMMyyyy") & ".txt")

#Region "New Modification Functions"
    ''' <summary>
    ''' Returns the eleven fields in the fixed order of sTmpArg, with each bracketed placeholder
    ''' replaced; if the token has no scrip-master row, or any step throws, it returns an empty
    ''' string instead.
    ''' </summary>
    Private Function CreateArgs(ByVal iTokenNo As UInteger) As String
        Dim sReturn As String = String.Empty
        Dim sTmpArg As String = "[UserID]|[Password]|[Exchange]|[Segment]|" & _
                                "[Symbol]|[Instrument]|[ExpiryDate]|[OptionType]|" & _
                                "[StrikePrice]|[ExpiryType]|[Token]"
        Try
            Dim drScrip() As DataRow = g_objScripMaster.GetScripData(iTokenNo)

            If IsNothing(drScrip) = False AndAlso drScrip.Length > 0 Then
                'Data row is returned with column and it's value
                Dim sExch, sSeg, sSymbol, sInst As String
                Dim uExpiry As UInteger
                Dim sExpiryDt, sOptType, sStrikePrc, sExpType As String

                sExch = Get_CyberChartsExch(drScrip(0))
                sSeg = Get_CyberChartsSeg(drScrip(0))
                sSymbol = Get_CyberChartsSymbol(drScrip(0))
                sInst = GetInstType(drScrip(0)("CPTYPE").ToString).ToString
                uExpiry = Conv2UInt(drScrip(0)("expiry"))
                sExpiryDt = String.Empty
                ' A zero expiry means no expiry date and leaves the field empty; only non-zero
                ' values go through N2D and are written as dd/MM/yyyy.
                If uExpiry <> 0UI Then
                    Dim dtExpDt As Date = N2D(uExpiry)
                    sExpiryDt = dtExpDt.ToString("dd/MM/yyyy")
                End If
                sOptType = drScrip(0)("CPTYPE").ToString
                ' OptionType stays empty when CPTYPE is empty; otherwise it becomes the instrument
                ' code plus the underlying code from Get_CyberChartsInst, e.g. CPTYPE starting "C"
                ' on underlying "I" gives "CALLIDK".
                If sOptType <> "" Then sOptType = Get_CyberChartsInst(drScrip(0))
                sStrikePrc = String.Empty
                ' A strike whose text is exactly "0" or empty leaves the StrikePrice field blank.
                If drScrip(0)("Strikeprice").ToString <> "0" AndAlso _
                    drScrip(0)("Strikeprice").ToString <> "" Then _
                    sStrikePrc = drScrip(0)("Strikeprice").ToString
                sExpType = Get_CyberChartsExpType(drScrip(0))
                ' Blank chart credentials in gblVar are filled with a fixed default and written
                ' back, so later calls reuse the filled values.
                If gblVar.CyberChartsUsrNm = "" Then gblVar.CyberChartsUsrNm = "Admin"
                If gblVar.CyberChartsPwd = "" Then gblVar.CyberChartsPwd = "Admin"

                sTmpArg = Replace(sTmpArg, "[UserID]", gblVar.CyberChartsUsrNm)
                sTmpArg = Replace(sTmpArg, "[Password]", gblVar.CyberChartsPwd)
                sTmpArg = Replace(sTmpArg, "[Exchange]", sExch)
                sTmpArg = Replace(sTmpArg, "[Segment]", sSeg)
                sTmpArg = Replace(sTmpArg, "[Symbol]", sSymbol)
                sTmpArg = Replace(sTmpArg, "[Instrument]", sInst)
                sTmpArg = Replace(sTmpArg, "[ExpiryDate]", sExpiryDt)
                sTmpArg = Replace(sTmpArg, "[OptionType]", sOptType)
                sTmpArg = Replace(sTmpArg, "[StrikePrice]", sStrikePrc)
                sTmpArg = Replace(sTmpArg, "[ExpiryType]", sExpType)
                sTmpArg = Replace(sTmpArg, "[Token]", iTokenNo.ToString)

                sReturn = sTmpArg
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return sReturn
    End Function

    ''' <summary>
    ''' Exchange codes "N" and "B" map to exchange names; any other code yields the "NO EXCH" marker
    ''' rather than an empty field.
    ''' </summary>
    Private Function Get_CyberChartsExch(ByVal dr As DataRow) As String
        Dim sReturn As String = String.Empty
        Try
            Select Case dr("Exch").ToString
                Case "N" : sReturn = "NSE"
                Case "B" : sReturn = "BSE"
                Case Else : sReturn = "NO EXCH"
            End Select
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return sReturn
    End Function

    ''' <summary>
    ''' Segment code "C" maps to CASH and "D" to FAO; any other code yields "NO Seg".
    ''' </summary>
    Private Function Get_CyberChartsSeg(ByVal dr As DataRow) As String
        Dim sReturn As String = String.Empty
        Try
            Select Case dr("ExchType").ToString
                Case "C" : sReturn = "CASH"
                Case "D" : sReturn = "FAO"
                Case Else : sReturn = "NO Seg"
            End Select
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return sReturn
    End Function

    ''' <summary>
    ''' The symbol comes from a different column per exchange: Name for "N", ScripCode for "B", so
    ''' the same field carries a name on one exchange and a code on the other; an unknown exchange
    ''' yields "NO Token".
    ''' </summary>
    Private Function Get_CyberChartsSymbol(ByVal dr As DataRow) As String
        Dim sReturn As String = String.Empty
        Try
            Select Case dr("Exch").ToString
                Case "N" : sReturn = dr("Name").ToString
                Case "B" : sReturn = dr("ScripCode").ToString
                Case Else : sReturn = "NO Token"
            End Select
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return sReturn
    End Function

    ''' <summary>
    ''' Concatenates two codes: the first letter of CPTYPE picks FUT, CALL or PUT, and
    ''' UnderlyingType appends STK or IDK, so "X" with "S" gives "FUTSTK". Unknown letters add
    ''' nothing, so the result can be only a prefix, only a suffix, or empty.
    ''' </summary>
    Private Function Get_CyberChartsInst(ByVal dr As DataRow) As String
        Dim sReturn As String = String.Empty
        Try
            Select Case Left(dr("CPTYPE").ToString, 1)
                Case "X" : sReturn = "FUT"
                Case "C" : sReturn = "CALL"
                Case "P" : sReturn = "PUT"
                Case Else : sReturn = ""
            End Select
            Select Case dr("UnderlyingType").ToString
                Case "S" : sReturn &= "STK"
                Case "I" : sReturn &= "IDK"
                Case Else : sReturn &= ""
            End Select
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return sReturn
    End Function

    ''' <summary>
    ''' Ranks the row's expiry among the expiries the scrip master lists for the same segment, name
    ''' and instrument type: index 0 is NEAR, 1 is NEXT, and 2 or more is FAR, so a third-listed
    ''' expiry gives FAR. The match compares the expiry formatted as ddMMMyy with the list's
    ''' strings; a date not in the list (IndexOf gives -1), an empty list or a failed expiry
    ''' conversion leaves the result empty.
    ''' </summary>
    Private Function Get_CyberChartsExpType(ByVal dr As DataRow) As String
        Dim sReturn As String = String.Empty
        Try
            Dim sTmpExp() As String = g_objScripMaster.GetExpiries( _
                GetSegment(dr("Exch").ToString, dr("ExchType").ToString), dr("Name").ToString, _
                GetInstType(dr("CPType").ToString).ToString, False)
            If IsNothing(sTmpExp) = False AndAlso sTmpExp.Length > 0 Then
                Dim iExp As Integer = Array.IndexOf(sTmpExp, N2D(CUInt(dr("expiry"))).ToString("ddMMMyy"))
                If iExp = 0 Then
                    sReturn = "NEAR"
                ElseIf iExp = 1 Then
                    sReturn = "NEXT"
                ElseIf iExp > 1 Then
                    sReturn = "FAR"
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return sReturn
    End Function
#End Region

    ''' <summary>
    ''' Follows one of two paths. When gblVar.bUseCyberCharts is set, it logs and launches the
    ''' external executable with the CreateArgs string, using no parameter but iTokenNo. Otherwise
    ''' it works on in-app chart forms.
    ''' </summary>
    Public Sub OpenChart(ByVal bCtrlPressed As Boolean, ByVal iTokenNo As UInteger, _
                            ByVal sScripName As String, ByVal stChtInfo As ChartInfo, _
                            ByVal rect As Rectangle, Optional ByVal ChartPeriod As eChartPeriod = eChartPeriod.IntraDay, _
                            Optional ByVal bIndexChart As Boolean = False)
        Try
            If gblVar.bUseCyberCharts Then
                Dim sArgs As String = CreateArgs(iTokenNo)
                ' The string is split so that field 1, the password, can be masked before logging.
                ' An empty string from CreateArgs splits into one element, so nothing is masked,
                ' an empty line is logged, and the executable still starts with empty arguments.
                Dim sLogArgs() As String = Split(sArgs, "|")
                If sLogArgs.Length > 1 Then sLogArgs(1) = "****"
                g_oChartLogs.Add(Join(sLogArgs, "|"))
                System.Diagnostics.Process.Start(Application.StartupPath & "\CyberCharts.exe", sArgs)
            Else
                Dim frmTmpChart(0) As frmChart
                Dim bNewChartCreated As Boolean
                Dim bDrawChart As Boolean
                Dim bDoNotDownLoadData As Boolean
                Dim stTickData() As TickData = {}
                ' A new form is created when none exist or Ctrl is held; otherwise Replace
                ' supplies the form array, and the loop below applies the same settings to every
                ' form it returns.
                If g_objChartForms.Count = 0 OrElse bCtrlPressed Then 'If ctrl pressed then created a new chart else replace the old chart now.
                    frmTmpChart(0) = g_objChartForms.CreateNewChart(iTokenNo, rect, gblVar.AdvCharting)
                    bNewChartCreated = True
                Else
                    frmTmpChart = g_objChartForms.Replace(iTokenNo)
                End If
                ' Token 0 skips both the cache lookup and any data request, so the form opens with
                ' its symbol and title but is never drawn here.
                If iTokenNo = 0 Then
                    bDrawChart = False
                Else
                    ' Only TICK and BTICK use the tick cache; every other period, including the
                    ' default IntraDay, uses the end-of-day cache. Cached data is converted and
                    ' drawn at once; otherwise the request is posted and the chart stays undrawn
                    ' here.
                    Select Case ChartPeriod
                        Case eChartPeriod.TICK, eChartPeriod.BTICK
                            If Not g_htTickData.Contains(iTokenNo) Then
                                'Request data now and then once reply is received form new chart
                                ' (posted, so that the reply finds the chart shown and its period set)
                                g_objMDINeutrino.BeginInvoke(Sub() RequestTickData(iTokenNo, 0, 0))
                            Else
                                stTickData = TickData2ChartData(g_htTickData(iTokenNo))
                                bDoNotDownLoadData = True
                            End If
                        Case Else
                            If Not g_htEoDData.Contains(iTokenNo) Then
                                'Request data now and then once reply is received form new chart
                                g_objMDINeutrino.BeginInvoke(Sub() RequestEoDData(iTokenNo, 0, 0))
                            Else
                                stTickData = EoDData2ChartData(g_htEoDData(iTokenNo))
                                bDoNotDownLoadData = True
                            End If
                    End Select
                End If
                For iCnt As Integer = 0 To frmTmpChart.Length - 1
                    With frmTmpChart(iCnt)
                        ' MdiParent and IndexChart are set only on a form created in this call; a
                        ' form obtained from Replace keeps its own values.
                        If bNewChartCreated Then
                            .MdiParent = g_objMDINeutrino
                            .IndexChart = bIndexChart
                        End If
                        .ChartPeriod = ChartPeriod
                        .Symbol = sScripName
                        If IsNothing(stChtInfo) = False Then .ChartInfo = stChtInfo
                        ' Cached pivot points are applied directly; if the token has none, a pivot
                        ' watch request is sent for it instead, once for each form in the loop.
                        If g_htPP.Contains(iTokenNo) Then
                            .PivotPts = g_htPP(iTokenNo)
                        Else
                            RequestPivotWatch(New UInteger() {iTokenNo})
                        End If
                        .Text = iTokenNo & "-" & sScripName
                        .Show()
                        .Focus()
                        ' With cached data the whole series is shown, so the visible range runs
                        ' from 0 to the last index; for 250 points, StartDataPoint is 0 and
                        ' EndDataPoint is 249. Periods other than EndOfDay are marked as fully
                        ' downloaded instead of by packet counts.
                        If bDoNotDownLoadData Then
                            .Ticks = stTickData
                            If ChartPeriod = eChartPeriod.EndOfDay Then
                                ' Daily bars go in as in RequestEoDData's reply (ProcessEoD).
                                .TotDataPkts = 1
                                .DataPktRecd = 1
                            Else
                                .DataDownloaded = True
                            End If
                            .StartDataPoint = 0
                            .EndDataPoint = .Ticks.Length - 1
                            bDrawChart = True
                        End If
                        If bDrawChart Then
                            .DrawChart(False, True)
                        End If
                        .BringToFront()
                        .Show()
                    End With
                Next
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub OpenChart(ByVal iToken As UInteger, ByVal rect As Rectangle)
        Try
            ' This overload always opens a new chart form, because bCtrlPressed is passed as
            ' True, and it uses BTICK for a scrip. A token no scrip has is an index's (its code +
            ' 199999): it opens as the index strip opens its chart, daily, under the index's name.
            Dim sSymbol As String = g_objScripMaster.GetSymbol(iToken, "L")
            If sSymbol = "" Then
                OpenChart(True, iToken, CType(CInt(iToken) - 199999, eIndices).ToString, New ChartInfo, rect, eChartPeriod.dy, True)
            Else
                OpenChart(True, iToken, sSymbol, New ChartInfo, rect, _
                          eChartPeriod.BTICK)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Turns a list of Tick_Data into chart points, dropping each entry whose Close is zero. The
    ''' array is sized to the list count, filled in order, then trimmed to the points kept.
    ''' StartDataPt and EndDataPt are set to the point's own index in the result, so entries with
    ''' Close 5, 0 and 7 give points 0 and 1. TrdVal is LastQty times Close, e.g. 10 at 250 gives
    ''' 2500. An empty or all-zero list gives an empty array, and a null list or a non-Tick_Data
    ''' item is caught and also gives an empty array.
    ''' </summary>
    Public Function TickData2ChartData(ByVal alTD As ArrayList) As TickData()
        Try
            Dim stTickData() As TickData
            ReDim stTickData(alTD.Count - 1)
            Dim iTmpDataPts As Integer = 0
            For Each stTDat As Tick_Data In alTD
                If stTDat.Close <> 0 Then
                    With stTickData(iTmpDataPts)
                        .dt = stTDat.LastTime
                        .Open = stTDat.Open
                        .High = stTDat.High
                        .Low = stTDat.Low
                        .Close = stTDat.Close
                        .Vol = stTDat.LastQty
                        .TrdVal = (stTDat.LastQty * stTDat.Close)
                        .Interval = stTDat.Interval
                        .StartDataPt = iTmpDataPts
                        .EndDataPt = iTmpDataPts
                        iTmpDataPts += 1
                    End With
                End If
            Next
            ReDim Preserve stTickData(iTmpDataPts - 1)
            Return stTickData
        Catch ex As Exception
            ErrorLog(ex)
            Return New TickData() {}
        End Try
    End Function

    ''' <summary>
    ''' Applies the same zero-Close filtering and trimming to EOD_Data, using TradeDt as the time
    ''' and Qty as the volume. Unlike the tick version, it leaves Interval, StartDataPt and
    ''' EndDataPt at their defaults.
    ''' </summary>
    Public Function EoDData2ChartData(ByVal alTD As ArrayList) As TickData()
        Try
            Dim stTickData() As TickData
            ReDim stTickData(alTD.Count - 1)
            Dim iTmpDataPts As Integer = 0
            For Each stEOD As EOD_Data In alTD
                If stEOD.Close <> 0 Then
                    With stTickData(iTmpDataPts)
                        .dt = stEOD.TradeDt
                        .Open = stEOD.Open
                        .High = stEOD.High
                        .Low = stEOD.Low
                        .Close = stEOD.Close
                        .Vol = stEOD.Qty
                        .TrdVal = (stEOD.Qty * stEOD.Close)
                        iTmpDataPts += 1
                    End With
                End If
            Next
            ReDim Preserve stTickData(iTmpDataPts - 1)
            Return stTickData
        Catch ex As Exception
            ErrorLog(ex)
            Return New TickData() {}
        End Try
    End Function

End Module

' Loads price data from a CSV file in the startup folder into the shared chart form, shows a daily
' bar chart on load, then closes itself. DisplayChart reuses g_oFrmChart, or creates it again when
' it is missing or disposed, and sets period and type. It then fills Ticks through
' ReadIntraDayFromFile or ReadEoDFromFile, sets the data-point range and display flags, and
' finally calls Show and DrawChart. Both readers use VB file number 1 and grow their arrays in
' blocks of 100. At the end each trims the array to the records read.
Imports TechStudies.mdlStruct

Public NotInheritable Class frmSplash

    Private Sub frmSplash_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Close runs only after DisplayChart returns, so the chart form has already been shown and
        ' drawn by then.
        DisplayChart(eChartPeriod.PERIOD_DAILY, eChartType.ctBar, Application.StartupPath & "\reliance eod.csv")
        Me.Close()
    End Sub

    Private Sub DisplayChart(ByVal emChart As eChartPeriod, ByVal emChartType As eChartType, ByVal sDataFile As String, Optional ByVal lStartDataPoint As Long = 0)
        Try
            ' A disposed form cannot be shown again, so a fresh chart form is created in that case
            ' as well as when none exists.
            If g_oFrmChart Is Nothing OrElse g_oFrmChart.IsDisposed Then
                g_oFrmChart = New xCharts.frmChart("", 1, New Rectangle(0, 0, 0, 0))
            End If

            With g_oFrmChart
                .ChartPeriod = emChart
                .ChartType = emChartType
                .AdvCharts = True

                If emChart = eChartPeriod.PERIOD_INTRADAY Then
                    .Ticks = ReadIntraDayFromFile(sDataFile)
                    .StartDataPoint = lStartDataPoint
                    ' The end point is the last tick index. If the reader returned an empty array,
                    ' this is -1.
                    .EndDataPoint = .Ticks.GetUpperBound(0)

                    ' A 10 by 2 table of fixed figures passed to UpdateBest5. The intraday
                    ' settings that follow are also constants rather than values read from the
                    ' file.
                    Dim adblBest5(,) As Single = New Single(,) _
                                                {{22901.0F, 167.6F}, _
                                                 {48214.0F, 167.45F}, _
                                                 {757.0F, 167.4F}, _
                                                 {8765.0F, 167.25F}, _
                                                 {9582.0F, 167.2F}, _
                                                 {3126.0F, 167.8F}, _
                                                 {10325.0F, 167.85F}, _
                                                 {5000.0F, 167.9F}, _
                                                 {16352.0F, 168.0F}, _
                                                 {13317.0F, 168.05F}}
                    .UpdateBest5(adblBest5)
                    .AverageTradedPrice = 167.06F
                    .PreviousClose = 166
                    .TotDataPkts = 1
                    .DataPktRecd = 1
                    .VolInPriceChart = True

                    .Show()
                    .DrawChart(False, True)
                Else
                    .Ticks = ReadEoDFromFile(sDataFile)
                    .StartDataPoint = 0
                    .EndDataPoint = .Ticks.GetUpperBound(0)
                    .TotDataPkts = 1
                    .DataPktRecd = 1
                    .VolInPriceChart = True

                    .Show()
                    .DrawChart(False, True)
                End If
            End With
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    Private Function ReadIntraDayFromFile(ByVal sFileName As String) As TickData()
        Dim oTickData(-1) As TickData
        Try
            Dim lCntr As Integer = 0
            ' Reads the file as comma-separated fields with the VB Input function. The fields are
            ' read in order and map to no column names.
            FileOpen(1, sFileName, OpenMode.Input, OpenAccess.Read)
            Dim sngTmp As Single
            Dim sDt As String = String.Empty
            sngTmp = 0.0
            Do Until (EOF(1))
                ' Grows capacity in steps of 100. At record 0 the upper bound becomes 99, and at
                ' record 100 it becomes 199.
                If lCntr Mod 100 = 0 Then
                    ReDim Preserve oTickData(lCntr + 99)
                End If
                Input(1, sDt)
                ' A field equal to "Date" marks a header row. Three more fields are read, so two
                ' header fields are skipped and the third read is the first record's date.
                If sDt = "Date" Then
                    Input(1, sDt)
                    Input(1, sDt)
                    Input(1, sDt)
                End If

                oTickData(lCntr).dt = CDate(sDt)
                ' Each intraday record has a single price, which is copied into Open, High, Low
                ' and Close, followed by a volume.
                Input(1, sngTmp)
                oTickData(lCntr).Open = sngTmp
                oTickData(lCntr).High = sngTmp
                oTickData(lCntr).Low = sngTmp
                oTickData(lCntr).Close = sngTmp
                Input(1, oTickData(lCntr).Vol)
                lCntr += 1
            Loop
            ' Trims the spare capacity. When no records were read, the bound of -1 gives an empty
            ' array.
            ReDim Preserve oTickData(lCntr - 1)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            FileClose(1)
        End Try
        Return oTickData
    End Function

    Private Function ReadEoDFromFile(ByVal sFileName As String) As TickData()
        Dim oTickData(-1) As TickData
        Dim lCntr As Integer = 0
        Try
            FileOpen(1, sFileName, OpenMode.Input, OpenAccess.Read)
            Dim sDt As String = String.Empty
            Do Until (EOF(1))
                If lCntr Mod 100 = 0 Then
                    ReDim Preserve oTickData(lCntr + 99)
                End If
                ' Each end-of-day record begins with two fields, and only the second is kept as
                ' the date. No header row is recognised.
                Input(1, sDt)
                Input(1, sDt)

                oTickData(lCntr).dt = CDate(sDt)
                Input(1, oTickData(lCntr).Open)
                Input(1, oTickData(lCntr).High)
                Input(1, oTickData(lCntr).Low)
                Input(1, oTickData(lCntr).Close)
                ' Two trailing fields are both read into Vol, so Vol ends up holding the later
                ' one.
                Input(1, oTickData(lCntr).Vol)
                Input(1, oTickData(lCntr).Vol)
                lCntr += 1
            Loop
            ReDim Preserve oTickData(lCntr - 1)
        Catch ex As Exception
            MsgBox(ex.ToString)
            ' On a read error, the array is trimmed to the records completed so far, which drops a
            ' partly filled record.
            ReDim Preserve oTickData(lCntr - 1)
        Finally
            FileClose(1)
        End Try
        Return oTickData
    End Function

    ''' <summary>
    ''' Builds 33 ticks from a fixed price list, with each price used for all four of Open, High,
    ''' Low and Close. The dt and Vol fields keep their default values.
    ''' </summary>
    Private Function GetTicks() As TickData()
        Dim adblData() As Single = New Single() { _
                                    100.68F, _
                                    145.32F, _
                                    86.74F, _
                                    127.24F, _
                                    175.16F, _
                                    229.18F, _
                                    304.32F, _
                                    395.43F, _
                                    445.65F, _
                                    517.78F, _
                                    584.9F, _
                                    502.5F, _
                                    450.53F, _
                                    558.68F, _
                                    639.7F, _
                                    770.72F, _
                                    875.63F, _
                                    1054.58F, _
                                    1279.1F, _
                                    933.08F, _
                                    1162.8F, _
                                    1033.7F, _
                                    914.8F, _
                                    830.46F, _
                                    742.65F, _
                                    655.59F, _
                                    554.04F, _
                                    470.43F, _
                                    536.77F, _
                                    660.7F, _
                                    719.57F, _
                                    943.16F, _
                                    1130.0F}

        Dim ltck(adblData.Length - 1) As TickData
        For ctr As Integer = 0 To adblData.Length - 1
            ltck(ctr).Open = adblData(ctr)
            ltck(ctr).Close = adblData(ctr)
            ltck(ctr).High = adblData(ctr)
            ltck(ctr).Low = adblData(ctr)
        Next
        Return ltck
    End Function

End Class

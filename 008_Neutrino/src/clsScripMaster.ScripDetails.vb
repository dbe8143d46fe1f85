' Looks up contract details for numeric scrip tokens, mostly by filtering the in-memory DataTable
' m_dtMerged on its scripcode column. Per-segment tables in m_dt serve the chain queries, and an
' SQLite database backs GetScripDT and GetMaxDate. Several lookups wait while m_InProcess is True,
' pumping the message loop, so they do not read the merged table mid-update. Symbol text is built
' from the name, expiry, CPType and strike columns. On failure, most lookups log through ErrorLog
' and return a neutral value such as an empty array, NONE, 1 or 0.05.
Imports ClassLibrary.mdlCommon
Imports GalneVex.Custom

Partial Public Class clsScripMaster

    ''' <summary>
    ''' Builds a display symbol from one scrip row. With format "L" and exchtype D, M or U, it
    ''' appends a ddMMMyy expiry when expiry is non-zero, then CPType and strike when CPType is
    ''' neither XX nor empty. Any other format returns only the trimmed, uppercased name.
    ''' </summary>
    Public Function GetSymbol(ByVal dr As DataRow, Optional ByVal SymbolFormat As String = "L") As String
        Try
            Dim sSymbol As String

            sSymbol = dr("name").ToString.Trim()
            ' A name equal to COPPERCATHODE in any case keeps only its first seven characters, so
            ' "CopperCathode" ends up as "COPPERC" after the final ToUpper.
            If sSymbol.ToUpper = "COPPERCATHODE" Then sSymbol = sSymbol.Substring(0, 7)

            ' Callers may pass Nothing explicitly, which bypasses the Optional default, so "L" is
            ' restored here.
            If IsNothing(SymbolFormat) Then SymbolFormat = "L"

            If SymbolFormat = "L" Then
                If (dr("exchtype").ToString = "D") Or (dr("exchtype").ToString = "M") Or (dr("exchtype").ToString = "U") Then
                    Dim iExpiry As Integer
                    Dim sCPType As String

                    iExpiry = Conv2Int(dr("expiry"))
                    If iExpiry <> 0 Then
                        sSymbol = sSymbol & " " & SecondsFrom1980ToDt(iExpiry).ToString("ddMMMyy")
                    End If

                    sCPType = dr("cptype").ToString
                    If (sCPType <> "XX") And (sCPType <> "") Then
                        sSymbol = sSymbol & " " & sCPType
                        ' The "#.##" format drops trailing zeros, so a strike of 18000 gives
                        ' "18000" and 101.5 gives "101.5".
                        sSymbol = sSymbol & " " & Conv2Sng(dr("strikeprice")).ToString("#.##")
                    End If

                    If ((dr("exch").ToString = "I") Or (dr("exch").ToString = "A")) And (dr("exchtype").ToString = "M") Then
                        sSymbol = sSymbol.Replace(" ", "")
                    End If
                End If
            End If

            Return sSymbol.ToUpper

        Catch ex As Exception
            ErrorLog(ex)
            Return String.Empty
        End Try
    End Function

    Public Function GetSymbol1(ByVal dr As DataRow) As String
        Try
            Dim sSymbol As String

            sSymbol = dr("name").ToString.Trim()
            If sSymbol.ToUpper = "COPPERCATHODE" Then sSymbol = sSymbol.Substring(0, 7)

            If (dr("exchtype").ToString = "D") Or (dr("exchtype").ToString = "M") Or (dr("exchtype").ToString = "U") Then
                If (dr("exch").ToString = "I") And (dr("exchtype").ToString = "M") Then
                    sSymbol = sSymbol.Replace(" ", "")
                End If
            End If

            Return sSymbol.ToUpper

        Catch ex As Exception
            ErrorLog(ex)
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Fills a ContDetails from the first row matching the token. When no row matches or an error
    ''' is logged, the default-constructed object is returned unchanged.
    ''' </summary>
    Public Function GetContDetails(ByVal iToken As UInt32) As ContDetails
        Dim ContDetails As New ContDetails
        Try
            Dim dataRows() As DataRow
            Dim sInstType As String

            dataRows = GetScripData(iToken)
            If dataRows.Length > 0 Then
                With ContDetails
                    .Segment = GalneVex.Custom.GetSegment(dataRows(0).Item("Exch").ToString, dataRows(0).Item("ExchType").ToString)
                    .Symbol = dataRows(0).Item("name").ToString.Trim
                    ._Expiry = Conv2Int(dataRows(0).Item("expiry"))
                    .CPType = dataRows(0).Item("cptype").ToString
                    .StrikePrice = Conv2Sng(dataRows(0).Item("strikeprice"))
                    .MktLot = Conv2Int(dataRows(0).Item("MktLot"))
                    .Series = Conv2Str(dataRows(0).Item("Series"))
                    .InstType = GetInstType(Conv2Str(dataRows(0).Item("CPType")))

                    sInstType = Conv2Str(dataRows(0).Item("UnderlyingType")).ToUpper
                    ' Only an UnderlyingType of "I" (case-insensitive) maps to INDEX; empty or any
                    ' other value becomes STOCK.
                    If sInstType = "I" Then
                        .UndType = eUnderlyingType.INDEX
                    Else
                        .UndType = eUnderlyingType.STOCK
                    End If

                    .Multiplier = Conv2Sng(dataRows(0).Item("Multiplier"))
                    ' A zero multiplier is replaced with 1, so it can be multiplied by without
                    ' zeroing values.
                    If .Multiplier = 0 Then .Multiplier = 1
                End With
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return ContDetails
    End Function

    ''' <summary>
    ''' Maps a token to its exchange segment using the Exch and ExchType columns of the first merged
    ''' row. Returns NONE when the table is absent, no row matches or the Select fails.
    ''' </summary>
    Public Function GetSegment(ByVal iToken As UInt32) As ExchSegment
        Try
            Dim dataRows() As DataRow
            Dim sFilter As String

            If Not m_dtMerged Is Nothing Then
                sFilter = "scripcode=" & iToken.ToString
                ' Busy-waits in 1 ms steps while another routine flags the merged table as in
                ' process, calling DoEvents so the UI thread keeps responding.
                While m_InProcess = True
                    Application.DoEvents()
                    Threading.Thread.Sleep(1)
                End While

                ' The Select has its own handler, so a filter failure is logged and answered with
                ' NONE right away.
                Try
                    dataRows = m_dtMerged.Select(sFilter)
                Catch ex As Exception
                    ErrorLog(ex)
                    Return ExchSegment.NONE
                End Try

                If dataRows.Length > 0 Then
                    Return GalneVex.Custom.GetSegment(dataRows(0).Item("Exch").ToString, dataRows(0).Item("ExchType").ToString)
                Else
                    Return ExchSegment.NONE
                End If
            Else
                Return ExchSegment.NONE
            End If
        Catch ex As Exception
            ErrorLog(ex)
            Return ExchSegment.NONE
        End Try
    End Function

    ''' <summary>
    ''' Returns all merged rows for one token, or an empty array when the table is Nothing or an
    ''' error is logged; callers read element 0 after a Length check.
    ''' </summary>
    Public Function GetScripData(ByVal iToken As UInt32) As DataRow()
        Try
            Dim sFilter As String

            sFilter = "scripcode=" & iToken.ToString
            If m_dtMerged Is Nothing Then Return New DataRow() {}
            Return m_dtMerged.Select(sFilter)
        Catch ex As Exception
            ErrorLog(ex)
            Return New DataRow() {}
        End Try
    End Function

    ''' <summary>
    ''' Batch form builds a "scripcode in (a,b,c)" filter, with Token2String rendering each token as
    ''' decimal digits.
    ''' </summary>
    Public Function GetScripData(ByVal aToken() As UInt32) As DataRow()
        Try
            Dim sFilter As String

            sFilter = "scripcode in (" & Join(Array.ConvertAll(Of UInt32, String)(aToken, AddressOf Token2String), ",") & ")"
            If m_dtMerged Is Nothing Then Return New DataRow() {}
            Return m_dtMerged.Select(sFilter)

        Catch ex As Exception
            ErrorLog(ex)
            Return New DataRow() {}
        End Try
    End Function

    ''' <summary>
    ''' Returns matching rows as a new DataTable, queried from the SQLite ScripMaster table when
    ''' m_bSQLite is set, otherwise copied from a DataView over m_dtMerged. On error, the returned
    ''' table has no columns.
    ''' </summary>
    Public Function GetScripDT(ByVal aToken() As UInt32) As DataTable
        Dim dt As New DataTable
        Dim sSql, sFilter As String
        Dim dv As DataView

        Try

            If m_bSQLite Then
                sSql = "SELECT * FROM ScripMaster" & " " & "WHERE scripcode in (" & Join(Array.ConvertAll(Of UInt32, String)(aToken, AddressOf Token2String), ",") & ")"
                Return oSQLiteDB.GetDataTable(sSql)
            Else
                sFilter = "scripcode in (" & Join(Array.ConvertAll(Of UInt32, String)(aToken, AddressOf Token2String), ",") & ")"
                dv = New DataView(m_dtMerged, sFilter, "", DataViewRowState.CurrentRows)
                Return dv.ToTable
            End If

        Catch ex As Exception
            ErrorLog(ex)
            Return dt
        End Try

    End Function

    ''' <summary>
    ''' Serves as the converter delegate for Array.ConvertAll when building IN lists.
    ''' </summary>
    Private Function Token2String(ByVal iToken As UInt32) As String
        Try
            Return iToken.ToString
        Catch ex As Exception
            ErrorLog(ex)
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Returns tokens from the NSEFO table with the token's symbol and its current expiry, sorted
    ''' by strike and optionally limited to one CPType. With sngLastRate of -1 it returns the whole
    ''' chain; otherwise it returns an eight-slot window around the rate.
    ''' </summary>
    Public Function GetOptionChain(ByVal iToken As UInt32, Optional ByVal sngLastRate As Single = -1, Optional ByVal sInstType As String = "") As UInt32()
        Try
            Dim sSymbol, sFilter As String
            Dim drs() As DataRow
            Dim iRes() As UInt32
            Dim i, iPivot, iEnd As Integer

            sSymbol = GetSymbol1(iToken)
            sFilter = "name='" & sSymbol & "' and Expiry=" & GetCurrExpiry(sSymbol)
            If sInstType <> String.Empty Then sFilter = sFilter & " and (CPType='" & InstType2CPType(sInstType) & "')"
            drs = m_dt(ExchSegment.NSEFO).Select(sFilter, "StrikePrice")

            If sngLastRate = -1 Then
                Return Array.ConvertAll(Of DataRow, UInt32)(drs, AddressOf DR2Token)
            End If

            ReDim iRes(7)
            ' The scan for the first strike above the rate starts two rows before the middle. For
            ' example, with 20 strikes 100..2000 and a rate of 1050, the scan starts at index 8,
            ' and index 10 (1100) is the first above the rate. The pivot then becomes 6, so
            ' strikes 700..1400 are returned.
            iPivot = Math.Max((drs.Length \ 2) - 2, 0)
            For i = iPivot To drs.Length - 1
                If Conv2Sng(drs(i)("StrikePrice")) > sngLastRate Then
                    iPivot = Math.Max(i - 4, 0)
                    Exit For
                End If
            Next

            ' When fewer than eight rows follow the pivot, the remaining slots of iRes stay 0.
            iEnd = Math.Min(drs.Length - 1, iPivot + 7)
            For i = iPivot To iEnd
                iRes(i - iPivot) = Conv2UInt(drs(i)("ScripCode"))
            Next
            Return iRes
        Catch ex As Exception
            ErrorLog(ex)
            Return New UInt32() {}
        End Try
    End Function

    ''' <summary>
    ''' Lists tokens related to the given token by name, each list sorted by Expiry, with the choice
    ''' depending on its ExchType.
    ''' </summary>
    Public Function GetFutureChain(ByVal iToken As UInt32) As UInt32()
        Try
            Dim drs(), drs1() As DataRow, seg As ExchSegment, sType, sExch, sFilter As String
            Dim i As Integer

            drs = GetScripData(iToken)
            If drs.Length > 0 Then
                sType = drs(0)("ExchType").ToString
                sExch = drs(0)("Exch").ToString
                seg = GetSegment(iToken)
                ' For ExchType C or D, the lookup reads NSEFO rows whose CPType is XX. C also
                ' drops the token itself, since its own row would otherwise match the name.
                If (sType = "C") Or (sType = "D") Then
                    sFilter = "name='" & drs(0)("name").ToString.Trim & "' and CPType='XX'"
                    If sType = "C" Then sFilter = sFilter & " and scripcode <> " & iToken
                    drs1 = m_dt(ExchSegment.NSEFO).Select(sFilter, "Expiry")
                    Return Array.ConvertAll(Of DataRow, UInt32)(drs1, AddressOf DR2Token)
                ElseIf (sType = "M") Or (sType = "U") Then
                    sFilter = "name='" & drs(0)("Name").ToString & "'"
                    drs1 = m_dt(seg).Select(sFilter, "Expiry")
                    For i = 0 To drs1.Length - 1
                        ' Debug.Print calls are compiled only into debug builds, so this loop
                        ' prints nothing in release.
                        Debug.Print(drs1(i)("scripcode").ToString & ", " & drs1(i)("Expiry").ToString)
                    Next
                    Return Array.ConvertAll(Of DataRow, UInt32)(drs1, AddressOf DR2Token)
                Else
                    Return New UInt32() {}
                End If
            Else
                Return New UInt32() {}
            End If
        Catch ex As Exception
            ErrorLog(ex)
            Return New UInt32() {}
        End Try
    End Function

    ''' <summary>
    ''' Takes the alphabetically first XX row of the given segment and uses its symbol's current
    ''' expiry. It then returns the distinct tokens of all NSEFO XX rows with that expiry.
    ''' </summary>
    Public Function GetCurrMonFutures(ByVal Seg As ExchSegment) As UInt32()
        Dim drs() As DataRow, sFilter, sSymbol As String
        Dim i, iExpiry, iCount As Integer
        Dim ar(), arRes() As UInt32

        Try
            sFilter = "CPType='XX'"
            drs = m_dt(Seg).Select(sFilter, "Name")
            If Not drs Is Nothing AndAlso drs.Length > 0 Then
                sSymbol = Conv2Str(drs(0)("name"))
                iExpiry = GetCurrExpiry(sSymbol)
                sFilter = "CPType='XX' and Expiry=" & iExpiry
                drs = m_dt(ExchSegment.NSEFO).Select(sFilter, "Name")
                If Not drs Is Nothing AndAlso drs.Length > 0 Then
                    ar = Array.ConvertAll(Of DataRow, UInt32)(drs, AddressOf DR2Token)

                    ' arRes is sized to the input and filled from index 0. Array.IndexOf then
                    ' skips repeats, and the final ReDim Preserve trims the array to iCount
                    ' entries.
                    ReDim arRes(ar.Length - 1)
                    For i = 0 To ar.Length - 1
                        If Array.IndexOf(arRes, ar(i)) = -1 Then
                            arRes(iCount) = ar(i)
                            iCount = iCount + 1
                        End If
                    Next
                    ReDim Preserve arRes(iCount - 1)
                    Return arRes
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return New UInt32() {}
    End Function

    ''' <summary>
    ''' Converts a row's scripcode to UInt32 for Array.ConvertAll.
    ''' </summary>
    Private Function DR2Token(ByVal dr As DataRow) As UInt32
        Try
            Return CType(dr("scripcode"), UInt32)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Reports whether TradeForTrade is "Y" in any case. A missing row or a logged error also
    ''' answers True.
    ''' </summary>
    Public Function IsTrade2Trade(ByVal iToken As UInt32) As Boolean
        Try
            Dim drs() As DataRow
            Dim sFilter As String

            sFilter = "scripcode=" & iToken
            drs = m_dtMerged.Select(sFilter)
            If Not IsNothing(drs) AndAlso drs.Length > 0 Then
                Return Conv2Str(drs(0)("TradeForTrade")).ToUpper = "Y"
            Else
                Return True
            End If

        Catch ex As Exception
            ErrorLog(ex)
            Return True
        End Try
    End Function

    ''' <summary>
    ''' Dumps every column of the matched row to debug output, then reports whether MWPLHit converts
    ''' to a non-zero integer.
    ''' </summary>
    Public Function IsMWPLHit(ByVal iToken As UInt32) As Boolean
        Try
            Dim drs() As DataRow
            Dim sFilter As String
            Dim i As Int32

            sFilter = "scripcode=" & iToken
            drs = m_dtMerged.Select(sFilter)
            For i = 0 To m_dtMerged.Columns.Count - 1
                Debug.Print(String.Format("{0}: {1}", m_dtMerged.Columns(i).ColumnName, drs(0)(i)))
            Next

            If Not IsNothing(drs) AndAlso drs.Length > 0 Then
                Return Conv2Int(drs(0)("MWPLHit")) <> 0
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns the token's MktLot. When the table is absent, no row matches, the lot is zero or an
    ''' error is logged, it falls back to 1, so the result always works as a divisor.
    ''' </summary>
    Public Function GetMarketLot(ByVal iToken As UInt32) As Int32
        Try
            Dim sFilter As String
            Dim dataRows() As DataRow
            Dim lLot As Int32

            If Not IsNothing(m_dtMerged) Then
                sFilter = "scripcode=" & iToken.ToString
                While m_InProcess = True
                    Application.DoEvents()
                    Threading.Thread.Sleep(1)
                End While

                dataRows = m_dtMerged.Select(sFilter)
                If dataRows.Length > 0 Then
                    lLot = Conv2Int(dataRows(0).Item("MktLot"))
                    If lLot <> 0 Then
                        Return lLot
                    End If
                End If
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return 1
    End Function

    ''' <summary>
    ''' A row with a null TickSize yields 0. A missing row, missing table or error yields 0.05, so
    ''' callers can tell the two cases apart.
    ''' </summary>
    Public Function GetTickSize(ByVal iToken As UInt32) As Single
        Try
            Dim dataRows() As DataRow

            If Not m_dtMerged Is Nothing Then
                dataRows = m_dtMerged.Select("scripcode=" & iToken.ToString)
                If dataRows.Length > 0 Then
                    If IsDBNull(dataRows(0).Item("TickSize")) Then
                        Return 0
                    Else
                        Return Conv2Sng(dataRows(0).Item("TickSize"))
                    End If
                Else
                    Return 0.05
                End If
            Else
                Return 0.05
            End If

        Catch ex As Exception
            ErrorLog(ex)
            Return 0.05
        End Try
    End Function

    ''' <summary>
    ''' Fills a ContDesc from the first merged row. The expiry is converted through
    ''' SecondsFrom1980ToDt even when the stored value is 0.
    ''' </summary>
    Public Function GetContDesc(ByVal iToken As UInt32) As ContDesc
        Dim ContDesc As New ContDesc
        Try
            Dim sFilter As String
            Dim dataRows() As DataRow

            sFilter = "scripcode=" & iToken.ToString
            dataRows = m_dtMerged.Select(sFilter)

            If dataRows.Length > 0 Then
                With ContDesc
                    .Symbol = dataRows(0).Item("name").ToString
                    .InstType = GetInstType(dataRows(0).Item("CPType").ToString)
                    .Expiry = SecondsFrom1980ToDt(Conv2Int(dataRows(0).Item("expiry")))
                    .StrikePrice = Conv2Sng(dataRows(0).Item("strikeprice"))
                    .MktLot = Conv2Int(dataRows(0).Item("MktLot"))
                End With
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return ContDesc
    End Function

    ''' <summary>
    ''' Reads the multiplier from the token's own segment table rather than the merged one, and
    ''' returns it as stored. Unlike GetContDetails, a zero is not replaced; a missing row gives 1.
    ''' </summary>
    Public Function GetMultFactor(ByVal iToken As UInt32) As Single
        Try
            Dim sFilter As String
            Dim Segment As ExchSegment
            Dim result() As DataRow

            sFilter = "scripcode=" & iToken.ToString
            Segment = GetSegment(iToken)
            If Segment <> ExchSegment.NONE Then

                While m_InProcess = True
                    Application.DoEvents()
                    Threading.Thread.Sleep(1)
                End While

                result = m_dt(Segment).Select(sFilter)
                If Not result Is Nothing AndAlso result.Length > 0 Then
                    Return Conv2Sng(result(0).Item("multiplier"))
                Else
                    Return 1
                End If
            End If

        Catch ex As Exception
            ErrorLog(ex)
            Return 1
        End Try
    End Function

    ''' <summary>
    ''' Returns the raw value of column sFld from the first matching row; an unknown column raises
    ''' an exception that is logged, and Nothing is returned.
    ''' </summary>
    Public Function GetValue(ByVal iToken As UInt32, ByVal sFld As String) As Object
        Try
            Dim sFilter As String
            Dim drs() As DataRow

            sFilter = "scripcode=" & iToken.ToString
            drs = m_dtMerged.Select(sFilter)
            If drs.Length > 0 Then
                Return drs(0).Item(sFld)
            End If

        Catch ex As Exception
            ErrorLog(ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Finds the latest recordupdatedon value. When the merged table is loaded, it scans all rows,
    ''' skips nulls and starts from 0, so an empty table returns 0. Only when that table is Nothing
    ''' and m_bSQLite is set does it ask SQLite for MAX(RecordUpdatedOn).
    ''' </summary>
    Public Function GetMaxDate() As Int32
        Try
            Dim maxDate As Int32

            If Not m_dtMerged Is Nothing Then
                maxDate = 0
                For Each drScrip As DataRow In m_dtMerged.Rows
                    If Not IsDBNull(drScrip("recordupdatedon")) Then
                        If Conv2Int(drScrip("recordupdatedon")) > maxDate Then maxDate = Conv2Int(drScrip("recordupdatedon"))
                    End If
                Next
                Return maxDate
            ElseIf m_bSQLite Then
                Dim sSql As String
                sSql = "SELECT MAX(RecordUpdatedOn) FROM ScripMaster"
                Return Conv2Int(oSQLiteDB.ExecuteScalar(sSql))
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function
End Class

' Looks up contracts, tokens and picker lists in a scrip master held as one DataTable per exchange
' segment (m_dt) plus a merged table (m_dtMerged), with an SQLite database as another source for
' some lists when m_bSQLite is set. Callers pass underlying, instrument type, expiry and strike as
' strings, and each method turns them into a DataTable filter expression. Expiry dates are
' converted to seconds and, for several segments, shifted by 52200 before they are compared with
' the expiry column. The list builders go through GetFilteredData, which filters, sorts and
' de-duplicates using the segment table's DefaultView, then map rows to strings or DevExpress
' combo items, optionally with an "--All--" entry first. Token methods return the first matching
' scripcode, or 0 when nothing matches or an error is logged.
Imports GalneVex.Custom
Imports ClassLibrary.mdlCommon
Imports System.IO.Stream

Partial Public Class clsScripMaster
#Region "Declarations"
#End Region

    ''' <summary>
    ''' Returns the distinct strike prices for one underlying, instrument type and expiry, sorted by
    ''' strike. Passing "--ALL--" in any case as the expiry drops the expiry term.
    ''' </summary>
    Function GetStrikePricesDX(ByVal Segment As ExchSegment, ByVal sUnderLying As String, ByVal sInstType As String, ByVal sExpiry As String, Optional ByVal bAddItemALL As Boolean = False) As DevExpress.XtraEditors.Controls.ImageComboBoxItem()
        Dim sFilter As String
        Dim aDataRows() As DataRow
        Dim aItems() As DevExpress.XtraEditors.Controls.ImageComboBoxItem
        Try
            sFilter = ("name='" & sUnderLying & "' and (" & "cptype='" & InstType2CPType(sInstType) & "')")
            If sExpiry.ToUpper <> "--ALL--" Then
                If Segment = ExchSegment.NSECurr Then
                    ' Currency contracts compare the raw seconds value. For example, if
                    ' SecondsFrom1980 gives S for the date, NSE currency matches expiry=S and
                    ' other segments match expiry=S+52200.
                    sFilter += " and expiry=" & CStr(SecondsFrom1980(sExpiry))
                Else
                    sFilter += " and expiry=" & CStr(SecondsFrom1980(sExpiry) + 52200)
                End If
            End If
            ' Requesting only the strikeprice column with distinct set leaves one row per strike,
            ' however many contracts share it.
            aDataRows = GetFilteredData(Segment, sFilter, True, New String() {"strikeprice"}, bAddItemALL)
            aItems = Array.ConvertAll(aDataRows, AddressOf DR2StrikePricesDX)
            If bAddItemALL = True Then
                ' With an "--ALL--" instrument type, only the "--All--" entry comes back and the
                ' strikes that were found are not included.
                If sInstType.ToUpper = "--ALL--" Then
                    Return New DevExpress.XtraEditors.Controls.ImageComboBoxItem() {New DevExpress.XtraEditors.Controls.ImageComboBoxItem("--All--")}
                Else
                    GetStrikePricesDX = New DevExpress.XtraEditors.Controls.ImageComboBoxItem() {New DevExpress.XtraEditors.Controls.ImageComboBoxItem("--All--")}
                End If
                ' ReDim takes an upper bound, so aItems.Length gives one slot more than the strike
                ' count. With 3 strikes the array grows to 4 slots, keeps "--All--" at index 0 and
                ' receives the strikes at indexes 1 to 3.
                ReDim Preserve GetStrikePricesDX(aItems.Length)
                Array.Copy(aItems, 0, GetStrikePricesDX, 1, aItems.Length)
                Return GetStrikePricesDX
            End If
            Return aItems
        Catch ex As Exception
            ErrorLog(ex)
            ' On any error the caller gets an empty list rather than an exception.
            Return New DevExpress.XtraEditors.Controls.ImageComboBoxItem() {}
        End Try

    End Function

    ''' <summary>
    ''' Array.ConvertAll picks this overload because it matches Converter(Of DataRow, ...); it
    ''' builds an item from the strike text. A failing row becomes a blank item instead of stopping
    ''' the whole conversion.
    ''' </summary>
    Private Function DR2StrikePricesDX(ByVal dr As DataRow) As DevExpress.XtraEditors.Controls.ImageComboBoxItem
        Try
            Return New DevExpress.XtraEditors.Controls.ImageComboBoxItem(dr("strikeprice").ToString)
        Catch ex As Exception
            ErrorLog(ex)
            Return New DevExpress.XtraEditors.Controls.ImageComboBoxItem()
        End Try
    End Function

    ''' <summary>
    ''' Builds an item straight from a numeric strike, with the same blank-item fallback on error.
    ''' </summary>
    Private Function DR2StrikePricesDX(ByVal aItem As Single) As DevExpress.XtraEditors.Controls.ImageComboBoxItem
        Try
            Return New DevExpress.XtraEditors.Controls.ImageComboBoxItem(aItem)
        Catch ex As Exception
            ErrorLog(ex)
            Return New DevExpress.XtraEditors.Controls.ImageComboBoxItem()
        End Try
    End Function
    ''' <summary>
    ''' Returns fixed code/description pairs for commodity instrument types. The codes are cptype
    ''' values, such as the XX that GetFutToken matches for futures.
    ''' </summary>
    Function GetNMInstType() As ClassLibrary.clsValDescPair()
        Try
            Return New ClassLibrary.clsValDescPair() {New ClassLibrary.clsValDescPair("XX", "FUTCOM"), New ClassLibrary.clsValDescPair("CA", "CALLS"), New ClassLibrary.clsValDescPair("PA", "PUTS"), New ClassLibrary.clsValDescPair("ST", "COMDTY")}
        Catch ex As Exception
            ErrorLog(ex)
            Return New ClassLibrary.clsValDescPair() {}
        End Try
    End Function

    ''' <summary>Returns distinct underlyings in the input segment for the given instrument type</summary>
    Function GetUnderlyings(ByVal Seg As GalneVex.Custom.ExchSegment, ByVal sInstTyp As String) As String()

        Dim sFilter As String
        Dim aDataRows(-1) As DataRow
        Try
            ' InstType2CPType gives "CA' or cptype='CE" for calls, so the clause is wrapped in
            ' parentheses to keep the "or" from binding against the segment term.
            sFilter = "(CPType='" & InstType2CPType(sInstTyp) & "')"
            ' The SQLite path asks the database for DISTINCT names in the segment, matched by the
            ' segment's integer value. The in-memory path gets the same distinct list, sorted by
            ' name, from GetFilteredData.
            If m_bSQLite = True Then
                Dim sSQL As String
                Dim dt As DataTable
                sSQL = "SELECT DISTINCT Name FROM ScripMaster WHERE " & sFilter & " and segment=" & CStr(Conv2Int(Seg))
                dt = oSQLiteDB.GetDataTable(sSQL)
                If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
                    ' Select("1=1") turns every row of the result table into an array. An empty or
                    ' missing table leaves the zero-length array declared above, so the method
                    ' returns an empty list.
                    aDataRows = dt.Select("1=1")
                End If
            Else
                aDataRows = GetFilteredData(Seg, sFilter, True, New String() {"name"}, False)
            End If

            If aDataRows.Length > 0 Then
                Return Array.ConvertAll(aDataRows, AddressOf DR2Underlying)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return New String() {}
    End Function

    Function GetUnderlyingsDX(ByVal Seg As GalneVex.Custom.ExchSegment, ByVal sInstTyp As String) As DevExpress.XtraEditors.Controls.ImageComboBoxItem()
        Dim sFilter As String
        Dim aDataRows() As DataRow
        Try
            ' Unlike GetUnderlyings, this method does not map the instrument type through
            ' InstType2CPType, so the caller must pass the cptype code itself.
            sFilter = "CPType='" & sInstTyp & "'"
            aDataRows = GetFilteredData(Seg, sFilter, True, New String() {"name"}, False)
            If aDataRows.Length > 0 Then
                Return Array.ConvertAll(aDataRows, AddressOf DR2UnderlyingDX)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return New DevExpress.XtraEditors.Controls.ImageComboBoxItem() {}
    End Function

    Function GetICEXUnderlyings(Optional ByVal bAddItemALL As Boolean = False) As String()
        Try
            ' The first non-empty lookup is cached in m_aICEXUnderlyings and later calls return
            ' the cache. The field must already hold an array because its Length is read first. An
            ' empty result is not cached, so the next call queries again.
            If m_aICEXUnderlyings.Length = 0 Then
                Dim aDataRows(-1) As DataRow
                If m_bSQLite = True Then
                    Dim sSQL As String
                    Dim dt As DataTable
                    sSQL = "SELECT Name FROM ScripMaster WHERE Segment=" & CStr(Conv2Int(ExchSegment.MCXComm))
                    dt = oSQLiteDB.GetDataTable(sSQL)
                    If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
                        aDataRows = dt.Select("1=1")
                    End If
                Else
                    ' An empty filter becomes "1=1" inside GetFilteredData, so every commodity row
                    ' is considered before the names are made distinct.
                    aDataRows = GetFilteredData(ExchSegment.MCXComm, String.Empty, True, New String() {"name"}, bAddItemALL)
                End If
                If aDataRows.Length > 0 Then m_aICEXUnderlyings = Array.ConvertAll(aDataRows, AddressOf DR2Underlying)
            End If
            Return m_aICEXUnderlyings
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return New String() {}
    End Function


    Function GetICEXExpiries(ByVal sUnderLying As String, Optional ByVal bAddItemALL As Boolean = False) As String()
        Try
            Dim sFilter As String = "name='" & sUnderLying & "'"
            ' A request for only the expiry column hits GetFilteredData's special case, so the
            ' expiries come back ordered by the Expiry column.
            Dim oDataRows() As DataRow = GetFilteredData(ExchSegment.MCXComm, sFilter, True, New String() {"expiry"}, bAddItemALL)
            If bAddItemALL = True Then
                Dim aItems As String() = New String() {"--All--"}
                Dim aItems1 As String() = Array.ConvertAll(oDataRows, AddressOf DR2Expiry)
                ' With 2 expiries, aItems grows to 3 slots: "--All--" first, then the two expiries
                ' copied in from index 1.
                ReDim Preserve aItems(aItems1.Length)
                Array.Copy(aItems1, 0, aItems, 1, aItems1.Length)
                Return aItems
            Else
                Return Array.ConvertAll(oDataRows, AddressOf DR2Expiry)
            End If
        Catch ex As Exception
            ErrorLog(ex)
            Return New String() {}
        End Try

    End Function
    ''' <summary>Pulls out data from datatable for the given input segment</summary>
    ''' <param name="Segment">The segment of ScripMaster to look in</param>
    ''' <param name="sRowFilter">The row filter expression. Should not contain where</param>
    ''' <param name="bDistinct">Should give only distinct values(i.e. no duplicate rows)?</param>
    ''' <param name="aColumns">The columns returned. Pass empty array for all columns.</param>
    Private Function GetFilteredData(ByVal Segment As GalneVex.Custom.ExchSegment, ByVal sRowFilter As String,
                                  ByVal bDistinct As Boolean, ByVal aColumns() As String, ByVal bAddItemAll As Boolean) _
                                  As DataRow()
        Dim dtTemp As DataTable
        ' iLineNo records how far the method got, so the error log shows which step failed.
        Dim iLineNo As Integer = 0
        ' The result starts as an empty array, so a caught error still returns a non-null result.
        GetFilteredData = New DataRow() {}
        iLineNo += 1
        Try

            If aColumns.Length > 0 Then
                If sRowFilter = String.Empty Then
                    sRowFilter = "1=1"
                    iLineNo += 1
                End If
                ' Filtering, sorting and projection all run on the segment table's shared
                ' DefaultView. The row filter is cleared afterwards so other users of the view see
                ' all rows again, but the sort stays set to the first requested column.
                m_dt(Segment).DefaultView.RowFilter = sRowFilter : iLineNo += 1
                m_dt(Segment).DefaultView.Sort = aColumns(0) : iLineNo += 1
                ' ToTable keeps the view's order and, when bDistinct is set, drops rows that are
                ' equal on all requested columns. For example, columns {"name"} gives one row per
                ' underlying name.
                dtTemp = m_dt(Segment).DefaultView.ToTable(bDistinct, aColumns) : iLineNo += 1
                m_dt(Segment).DefaultView.RowFilter = "" : iLineNo += 1
                ' A lone expiry column is explicitly re-sorted by Expiry; other projections keep
                ' the order set by the view sort.
                If aColumns.Length = 1 AndAlso aColumns(0).ToUpper = "EXPIRY" Then
                    GetFilteredData = dtTemp.Select("", "Expiry") : iLineNo = 11
                Else
                    GetFilteredData = dtTemp.Select("") : iLineNo = 12
                End If
            Else
                ' When no columns are requested, every row of the segment table is returned and
                ' sRowFilter is not applied.
                iLineNo = 21
                If aColumns.Length = 1 AndAlso aColumns(0).ToUpper = "EXPIRY" Then
                    GetFilteredData = m_dt(Segment).Select("", "Expiry") : iLineNo = 25
                Else
                    GetFilteredData = m_dt(Segment).Select("") : iLineNo = 26
                End If
            End If

        Catch ex As Exception
            ErrorLogNew(ex, "Err on line no: " & CStr(iLineNo))
        End Try
    End Function

    Function GetContracts(ByVal sUnderlying As String, ByVal sInstType As String, ByVal sExpiry As String, ByVal sStrikePrice As String, ByVal seg As GalneVex.Custom.ExchSegment) As DataRow()
        ' The result starts as an empty array, so a caught error returns no rows instead of
        ' Nothing.
        GetContracts = New DataRow() {}
        Dim sKiteFilter As String
        Try
            ' The filter starts as "1=1" so each optional term can be appended with " and ...". An
            ' "--ALL--" value in any case leaves that term out.
            sKiteFilter = "1=1"
            If sUnderlying.ToUpper <> "--ALL--" Then
                sKiteFilter &= " and name='" & sUnderlying & "'"
            End If
            ' The call/put term is added only for NSE F&O; other segments match on name, expiry
            ' and strike alone.
            If seg = ExchSegment.NSEFO Then
                If sInstType.ToUpper <> "--ALL--" Then
                    sKiteFilter &= " and (" & "cptype='" & InstType2CPType(sInstType) & "')"
                End If
            End If
            If sExpiry.ToUpper <> "--ALL--" Then
                ' Here the 52200 offset is added for every segment, currency included, unlike in
                ' GetStrikePricesDX.
                sKiteFilter &= " and Expiry=" & CStr(SecondsFrom1980(sExpiry) + 52200)
            End If
            ' Prefixing "0" lets an input like ".5" parse as 0.5, while "150" still gives 150.
            If sStrikePrice.Length > 0 AndAlso sStrikePrice.ToUpper <> "--ALL--" Then sKiteFilter &= " and strikeprice=" & Conv2Sng("0" & sStrikePrice)
            Return m_dt(seg).Select(sKiteFilter)
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Function
    Function LookupCashScrips(ByVal sSearchString As String, Optional ByVal Seg As GalneVex.Custom.ExchSegment = ExchSegment.None) As DataRow()
        LookupCashScrips = New DataRow() {}
        Try
            Dim dt As DataTable
            If Seg = ExchSegment.None Then
                ' With no segment given, NSE and BSE cash are searched together in a copy, so the
                ' merge leaves the NSE cash table itself unchanged.
                dt = m_dt(ExchSegment.NSECash).Copy()
                dt.Merge(m_dt(ExchSegment.BSECash))
            Else
                dt = m_dt(Seg)
            End If
            Dim sSelect As String = String.Empty
            ' Numeric input is treated as a scrip code. Other text is matched with LIKE against
            ' name or CoName, so the caller must supply wildcards to get partial matches.
            If IsNumeric(sSearchString) Then
                sSelect &= "scripcode =" & sSearchString
            Else
                sSelect &= "name like '" & sSearchString & "' or CoName like '" & sSearchString & "'"
            End If
            LookupCashScrips = dt.Select(sSelect)
            dt = Nothing

        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Function

    ''' <summary>
    ''' Works on NSE F&amp;O only. It matches the trimmed name, the mapped cptype, the expiry plus
    ''' 52200 and the strike, then returns the first row's scripcode, or 0 (Nothing for UInt32) when
    ''' no row matches.
    ''' </summary>
    Function GetToken(ByVal sUnderlying As String, ByVal sInstType As String, ByVal sExpiry As String, ByVal sStrikePrice As String) As UInt32
        Try
            Dim sKiteFilter As String = "name='" & sUnderlying.Trim & "' and (" & "cptype='" & InstType2CPType(sInstType) & "') and Expiry=" & CStr(SecondsFrom1980(sExpiry) + 52200) & " and strikeprice=" & Conv2Sng("0" & sStrikePrice)
            Dim aRows() As DataRow = m_dt(ExchSegment.NSEFO).Select(sKiteFilter)
            If Not aRows Is Nothing AndAlso aRows.Length > 0 Then
                Return CUInt(aRows(0).Item("scripcode"))
            Else
                Return Nothing
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' In this overload the expiry is parsed with CDate and converted by dt2secs rather than
    ''' SecondsFrom1980.
    ''' </summary>
    Function GetToken(ByVal Segment As GalneVex.Custom.ExchSegment, ByVal sUnderlying As String, ByVal sInstType As String, ByVal sExpiry As String, ByVal sStrikePrice As String) As UInt32
        Try
            Dim sKiteFilter As String = "name='" & sUnderlying.Trim() & "' "
            Dim iExpiry As Integer = dt2secs(CDate(sExpiry))
            ' These segments match on name and expiry only, with no CPType and no offset. NSE F&O takes
            ' the last branch (the long-dated derivative segments once named here share its value).
            If Segment = ExchSegment.MCXComm OrElse Segment = ExchSegment.NCDEXComm OrElse Segment = ExchSegment.NSEL Then
                sKiteFilter &= "and Expiry=" & CStr(iExpiry)
            ElseIf Segment = ExchSegment.MCXSXCASH Then
                ' MCXSXCASH accepts either the plain seconds value or the one shifted by 52200.
                ' For a converted expiry X, it matches expiry X or X+52200.
                sKiteFilter &= "and (Expiry=" & CStr(iExpiry) & " or Expiry=" & CStr(iExpiry + 52200) & ")"
            ElseIf Segment = ExchSegment.NSECurr Then
                sKiteFilter &= "and (" & "cptype='" & InstType2CPType(sInstType) & "') and Expiry=" & CStr(iExpiry)
            Else
                sKiteFilter &= "and (" & "cptype='" & InstType2CPType(sInstType) & "') and Expiry=" & CStr(iExpiry + 52200)
            End If
            ' An empty strike leaves the strike term out. Unlike the NSE F&O overload, no "0" is
            ' prefixed before conversion.
            If sStrikePrice <> "" Then sKiteFilter &= " and strikeprice=" & Conv2Sng(sStrikePrice)
            Dim aRows() As DataRow = m_dt(Segment).Select(sKiteFilter)
            ' If no row matches, the function ends without a Return and so gives 0.
            If aRows.Length > 0 Then Return CUInt(aRows(0).Item("scripcode"))
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Finds a cash token by exchange code: "B" selects BSE cash, and any other value selects NSE
    ''' cash.
    ''' </summary>
    Function GetToken(ByVal sExch As String, ByVal sScrip As String, ByVal sSeries As String) As UInt32
        Try
            Dim sKiteFilter As String
            Dim eSeg As GalneVex.Custom.ExchSegment = ExchSegment.NSECash
            If sExch = "B" Then eSeg = ExchSegment.BSECash
            sKiteFilter = "name='" & sScrip & "'"
            ' The series narrows the match only on NSE and only when one is given. For BSE, the
            ' first row with the name is used.
            If sExch = "N" And sSeries <> String.Empty Then sKiteFilter &= " and series='" & sSeries & "'"
            Dim aRows() As DataRow = m_dt(eSeg).Select(sKiteFilter)
            If aRows.Length > 0 Then Return CUInt(aRows(0).Item("scripcode"))
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function


    ''' <summary>Fetches scripcode of the given underlying and expiry.
    ''' It is used for getting futureIDs and optionIDs</summary>
    Function GetToken(ByVal Seg As ExchSegment, ByVal sUnderlying As String, ByVal sExpiry As String) As UInt32
        ' Matches on name and expiry only, with no offset and no cptype. Where several contracts
        ' share that name and expiry, the first row returned by Select gives the token.
        Try
            Dim sKiteFilter As String = "name='" & sUnderlying.Trim() & "' and " & "Expiry=" & CStr(SecondsFrom1980(sExpiry))
            Dim oDRs() As DataRow = m_dt(Seg).Select(sKiteFilter)
            If oDRs.Length > 0 Then Return CUInt(oDRs(0).Item("scripcode"))
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>Given a token for a stock, returns the NSE cash (EQ) token of that stock</summary>
    ''' <param name="iToken">Token of the given stock</param>
    ''' <returns>Cash token of the given stock</returns>
    Function GetCashToken(ByVal iToken As UInt32) As UInt32
        Try
            Dim sKiteFilter As String, oDRs() As DataRow
            Dim sName As String
            ' Makes two passes over m_dtMerged. The token's row gives the name, then the NSE cash
            ' EQ row with that name gives the result; the method returns 0 if either pass finds
            ' nothing.
            sKiteFilter = "scripcode=" & iToken.ToString
            'Look it up in the merged DT
            oDRs = m_dtMerged.Select(sKiteFilter)
            If oDRs.Length > 0 Then
                sName = oDRs(0).Item("name").ToString().Trim()
                sKiteFilter = "name='" & sName & "' and exch='N' and exchtype='C' and series='EQ'"
                oDRs = m_dtMerged.Select(sKiteFilter)
                If oDRs.Length > 0 Then Return Conv2UInt(oDRs(0).Item("scripcode"))
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>Given a derivative token for a stock
    '''  returns the futures token of that stock with the same expiry</summary>
    ''' <param name="iToken">Derivative token of the given stock</param>
    ''' <returns>FutureID of the given stock</returns>
    Function GetFutToken(ByVal iToken As UInt32) As UInt32
        Try
            Dim sKiteFilter As String, oDRs() As DataRow
            Dim sName As String, sUnderlyingType As String
            sKiteFilter = "scripcode=" & iToken.ToString
            'Look it up in the merged DT
            oDRs = m_dtMerged.Select(sKiteFilter)
            If oDRs.Length > 0 Then
                sName = oDRs(0).Item("name").ToString().Trim()
                sUnderlyingType = oDRs(0).Item("underlyingtype").ToString().Trim()
                ' The expiry is copied from the source row, so an option token maps to the cptype
                ' XX contract with the same name and expiry.
                sKiteFilter = "name='" & sName & "' and exch='N' and exchtype='D' and cptype='XX' and expiry=" & oDRs(0)("expiry").ToString
                oDRs = m_dtMerged.Select(sKiteFilter)
                If oDRs.Length > 0 Then Return Conv2UInt(oDRs(0).Item("scripcode"))
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>Given a derivative token for a stock
    ''' returns the call token of that stock with the same expiry and strike price</summary>
    ''' <param name="iToken">Derivative token of the given stock</param>
    ''' <returns>CallID of the given stock</returns>
    Function GetCallToken(ByVal iToken As UInt32) As UInt32
        Try
            Dim sKiteFilter As String, oDRs() As DataRow
            Dim sName As String, sUnderlyingType As String
            ' A put token yields the call with the same name, expiry and strike. A call token
            ' yields a call at that strike, which may be the same contract.
            sKiteFilter = "scripcode=" & iToken.ToString
            'Look it up in the merged DT
            oDRs = m_dtMerged.Select(sKiteFilter)
            If oDRs.Length > 0 Then
                sName = oDRs(0).Item("name").ToString().Trim()
                sUnderlyingType = oDRs(0).Item("underlyingtype").ToString().Trim
                ' Any underlying, as GetPutToken takes any; a call is of type CE or CA.
                sKiteFilter = "name='" & sName & "' and exch='N' and exchtype='D' and cptype IN ('CE','CA') and expiry=" & oDRs(0).Item("expiry").ToString & " and strikeprice=" & oDRs(0).Item("strikeprice").ToString
                oDRs = m_dtMerged.Select(sKiteFilter)
                If oDRs.Length > 0 Then Return Conv2UInt(oDRs(0).Item("scripcode"))
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>Given a derivative token for a stock
    ''' returns the put token of that stock with the same expiry and strike price</summary>
    ''' <param name="iToken">Derivative token of the given stock</param>
    ''' <returns>PutID of the given stock</returns>
    Function GetPutToken(ByVal iToken As UInt32) As UInt32
        Try
            Dim sKiteFilter As String, oDRs() As DataRow
            Dim sName As String, sCPType As String, sUnderlyingType As String
            sKiteFilter = "scripcode=" & iToken.ToString
            'Look it up in the merged DT
            oDRs = m_dtMerged.Select(sKiteFilter)
            ' As in GetCallToken, no underlyingtype check is made; expiry and strike come from
            ' the source row.
            If oDRs.Length > 0 Then
                sName = oDRs(0).Item("name").ToString().Trim()
                sUnderlyingType = oDRs(0).Item("underlyingtype").ToString().Trim
                ' Both put types, PE and PA, are accepted, mirroring CE/CA in GetCallToken.
                sCPType = "'PE','PA'"
                sKiteFilter = "name='" & sName & "' and exch='N' and exchtype='D' and cptype IN (" & sCPType & ") and expiry=" & oDRs(0).Item("expiry").ToString & " and strikeprice=" & oDRs(0).Item("strikeprice").ToString
                oDRs = m_dtMerged.Select(sKiteFilter)
                If oDRs.Length > 0 Then Return Conv2UInt(oDRs(0).Item("scripcode"))
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function
End Class

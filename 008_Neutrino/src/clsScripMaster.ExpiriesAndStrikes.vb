' Builds the expiry and strike-price lists for an underlying, instrument type and exchange
' segment, either as strings or as DevExpress ImageComboBoxItem arrays. Each list method turns its
' arguments into a row filter on name, cptype and expiry. The string methods then read rows with a
' SQLite query through oSQLiteDB when m_bSQLite is set, and through GetFilteredData otherwise. The
' DX methods always use GetFilteredData. Rows become values through the DR2 helpers: expiries are
' stored as integers and formatted by SecondsFrom1980ToDt as ddMMMyy, and strikes are sorted as
' numbers before they become text. Each method logs exceptions through ErrorLog and returns an
' empty or default value.
Imports GalneVex
Imports ClassLibrary.mdlCommon
Imports GalneVex.Custom
Imports DevExpress.XtraEditors.Controls

Partial Public Class clsScripMaster

    ''' <summary>
    ''' Returns the expiries of one underlying as ddMMMyy strings. The result is an empty array when
    ''' no rows match or an exception occurs.
    ''' </summary>
    Public Function GetExpiries(ByVal Segment As ExchSegment, ByVal sUnderLying As String, ByVal sInstType As String, Optional ByVal bAddItemALL As Boolean = False) As String()
        Try
            If sUnderLying.ToUpper() = "--ALL--" Then
                ' An underlying of "--ALL--" drops the name clause. The instrument type is passed
                ' on already mapped to a cptype fragment, unless it is also "--ALL--".
                Return GetAllExpiries(Segment, If(sInstType.ToUpper() = "--ALL--", sInstType, InstType2CPType(sInstType)), bAddItemALL)
            End If
            ' The cache key uses InstType2CPTypeNew, so "Calls", "CA" and "CE" all share one key
            ' such as "2_ABC_CA". A cache hit returns the stored array as is, with no "--All--"
            ' entry added.
            Dim sKey As String = String.Format("{0}_{1}_{2}", Conv2Int(Segment), sUnderLying, InstType2CPTypeNew(sInstType))
            If m_htExpiries.Contains(sKey) = True Then Return CType(m_htExpiries(sKey), String())
            ' Single quotes in the name are doubled so the name stays one quoted literal in the
            ' filter and in the SQL text.
            Dim sFilter As String = "name='" & sUnderLying.Replace("'", "''") & "'"
            Select Case Segment
                Case ExchSegment.NSECurr, ExchSegment.MCXComm, ExchSegment.NCDEXComm, ExchSegment.MCXSXCUR
                    sFilter &= " and (cptype='" & InstType2CPType(sInstType) & "')"
            End Select
            ' Taken together, the two Select blocks add at most one cptype clause. NSEFO gets
            ' none, the four segments above get one from the first block, and every other segment
            ' gets one from this block.
            Select Case Segment
                Case ExchSegment.NSEFO, ExchSegment.NCDEXComm, ExchSegment.NSECurr, ExchSegment.MCXComm, ExchSegment.MCXSXCUR
                    'ignore
                Case Else
                    ' The parentheses hold the OR that InstType2CPType returns for calls and puts.
                    ' For example, "Calls" gives "(cptype='CA' or cptype='CE')".
                    sFilter &= " and (cptype='" & InstType2CPType(sInstType) & "')"
            End Select
            Dim drFiltered() As DataRow = New DataRow() {}
            If (m_bSQLite = True) Then
                Dim sSQLiteQuery As String = "SELECT DISTINCT Expiry FROM ScripMaster WHERE " & sFilter & " and segment=" & Conv2Int(Segment) & " ORDER BY Expiry"
                Dim dt As DataTable = oSQLiteDB.GetDataTable(sSQLiteQuery)
                If (dt IsNot Nothing AndAlso dt.Rows.Count > 0) Then
                    ' Select("1=1") only turns the query result into a DataRow array. It keeps
                    ' every row, in the order the query returned them.
                    drFiltered = dt.Select("1=1")
                End If
            Else
                drFiltered = GetFilteredData(Segment, sFilter, True, New String() {"expiry"}, bAddItemALL)
            End If
            If drFiltered.Length > 0 Then
                If bAddItemALL = True Then
                    Dim t() As String = New String() {"--All--"}
                    Dim arr() = Array.ConvertAll(Of DataRow, String)(drFiltered, New Converter(Of DataRow, String)(AddressOf DR2Expiry))
                    ' ReDim Preserve grows t from one slot to arr.Length + 1 and keeps "--All--"
                    ' at index 0. The expiries are then copied in from index 1, so three expiries
                    ' give a four-item array.
                    ReDim Preserve t(arr.Length)
                    Array.Copy(arr, 0, t, 1, arr.Length)
                    Return t
                Else
                    Return Array.ConvertAll(Of DataRow, String)(drFiltered, New Converter(Of DataRow, String)(AddressOf DR2Expiry))
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return New String() {}
    End Function
    ''' <summary>
    ''' Here sInstType is already a cptype fragment, not an instrument name, so it is placed
    ''' directly inside the quotes. The SQLite query has no ORDER BY.
    ''' </summary>
    Public Function GetAllExpiries(ByVal Segment As ExchSegment, ByVal sInstType As String, ByVal bAddItemALL As Boolean) As String()
        Try
            If sInstType.ToUpper() = "--ALL--" Then
                Return GetAllExpiries(Segment, bAddItemALL)
            End If
            Dim sFilter As String = "(cptype='" & sInstType & "')"
            Dim drFiltered() As DataRow = New DataRow() {}
            If m_bSQLite = True Then
                Dim sSQLiteQuery As String = "SELECT DISTINCT Expiry FROM ScripMaster WHERE " & sFilter & " and segment=" & Conv2Int(Segment)
                Dim dt As DataTable = oSQLiteDB.GetDataTable(sSQLiteQuery)
                If (dt IsNot Nothing AndAlso dt.Rows.Count > 0) Then
                    drFiltered = dt.Select("1=1")
                End If
            Else
                drFiltered = GetFilteredData(Segment, sFilter, True, New String() {"expiry"}, bAddItemALL)
            End If
            If drFiltered.Length > 0 Then
                Return Array.ConvertAll(Of DataRow, String)(drFiltered, New Converter(Of DataRow, String)(AddressOf DR2Expiry))
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return New String() {}
    End Function
    ''' <summary>
    ''' Remembers the segment that m_aAllExpiries was last built for.
    ''' </summary>
    Private m_eAllExpiriesSegment As ExchSegment
    Public Function GetAllExpiries(ByVal Segment As ExchSegment, ByVal bAddItemALL As Boolean) As String()
        Try
            ' Once the array is filled, it is returned while the same Segment is passed in. An empty
            ' result leaves the array at length 0, so the query runs again on the next call.
            If m_aAllExpiries.Length = 0 OrElse m_eAllExpiriesSegment <> Segment Then
                ' The cache is cleared and the segment recorded before the query runs. If the
                ' query fails or finds nothing, the cache stays empty, which forces a retry on the
                ' next call.
                m_aAllExpiries = New String() {}
                m_eAllExpiriesSegment = Segment
                Dim sSQLiteQuery As String = "SELECT DISTINCT Expiry FROM ScripMaster WHERE segment=" & Conv2Int(Segment)
                Dim drFiltered() As DataRow = New DataRow() {}
                If m_bSQLite = True Then
                    Dim dt As DataTable = oSQLiteDB.GetDataTable(sSQLiteQuery)
                    If (dt IsNot Nothing AndAlso dt.Rows.Count > 0) Then
                        drFiltered = dt.Select("1=1")
                    End If
                Else
                    ' bAddItemALL reaches GetFilteredData only on this path, and it is not part of
                    ' the cache check above.
                    drFiltered = GetFilteredData(Segment, String.Empty, True, New String() {"expiry"}, bAddItemALL)
                End If
                If drFiltered.Length > 0 Then
                    m_aAllExpiries = Array.ConvertAll(Of DataRow, String)(drFiltered, New Converter(Of DataRow, String)(AddressOf DR2Expiry))
                End If
            End If
            ' The cached array object itself is returned, so a caller that changes its elements
            ' changes what later calls receive.
            Return m_aAllExpiries
        Catch ex As Exception
            ErrorLog(ex)
            Return New String() {}
        End Try
    End Function
    ''' <summary>
    ''' Returns the smallest raw expiry integer among rows of m_dt(2) whose name equals sSymbol. On
    ''' an exception it falls through and returns 0, the default Integer.
    ''' </summary>
    Public Function GetCurrExpiry(ByVal sSymbol As String) As Integer
        Try
            Return Conv2Int(m_dt(2).Compute("min(expiry)", "name  in('" & sSymbol & "')"))
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function
    ''' <summary>
    ''' Mirrors GetExpiries for DevExpress combo boxes. It has no cache and no SQLite branch, and it
    ''' does not check for an empty row array before converting.
    ''' </summary>
    Public Function GetExpiriesDX(ByVal Segment As ExchSegment, ByVal sUnderLying As String, ByVal sInstType As String, Optional ByVal bAddItemALL As Boolean = False) As ImageComboBoxItem()
        Dim aItems() As ImageComboBoxItem = Nothing
        Try
            If sUnderLying.ToUpper() = "--ALL--" Then
                Return GetAllExpiriesDX(Segment, If(sInstType.ToUpper() = "--ALL--", sInstType, InstType2CPType(sInstType)), bAddItemALL)
            End If
            Dim sFilter As String = "name='" & sUnderLying & "'"
            Select Case Segment
                Case ExchSegment.NSECurr, ExchSegment.MCXComm, ExchSegment.NCDEXComm, ExchSegment.MCXSXCUR
                    sFilter &= " and (cptype='" & InstType2CPType(sInstType) & "')"
            End Select
            Select Case Segment
                Case ExchSegment.NSEFO, ExchSegment.NCDEXComm, ExchSegment.NSECurr, ExchSegment.MCXComm, ExchSegment.MCXSXCUR
                    'ignore
                Case Else
                    sFilter &= " and (cptype='" & InstType2CPType(sInstType) & "')"
            End Select
            Dim drFiltered() As DataRow = GetFilteredData(Segment, sFilter, True, New String() {"expiry"}, bAddItemALL)
            If bAddItemALL = True Then
                ' The "--All--" head item is added only when the instrument type is not "--ALL--"
                ' itself. With bAddItemALL set and type "--ALL--", the plain list is returned.
                If sInstType.ToUpper() <> "--ALL--" Then
                    aItems = New ImageComboBoxItem() {New ImageComboBoxItem("--All--")}
                Else
                    Return Array.ConvertAll(Of DataRow, ImageComboBoxItem)(drFiltered, New Converter(Of DataRow, ImageComboBoxItem)(AddressOf DR2ExpiryDX))
                End If
                Dim arr() As ImageComboBoxItem = Array.ConvertAll(Of DataRow, ImageComboBoxItem)(drFiltered, New Converter(Of DataRow, ImageComboBoxItem)(AddressOf DR2ExpiryDX))
                ' aItems grows from one item to arr.Length + 1 so the converted expiries can be
                ' copied in behind "--All--".
                ReDim Preserve aItems(arr.Length)
                Array.Copy(arr, 0, aItems, 1, arr.Length)
                Return aItems
            End If
            Return Array.ConvertAll(Of DataRow, ImageComboBoxItem)(drFiltered, New Converter(Of DataRow, ImageComboBoxItem)(AddressOf DR2ExpiryDX))
        Catch ex As Exception
            ErrorLog(ex)
            Return New ImageComboBoxItem() {}
        End Try
    End Function
    Public Function GetAllExpiriesDX(ByVal Segment As ExchSegment, ByVal sInstType As String, ByVal bAddItemALL As Boolean) As ImageComboBoxItem()
        Try
            If sInstType.ToUpper() = "--ALL--" Then
                Return GetAllExpiriesDX(Segment, bAddItemALL)
            End If
            ' The fragment is not wrapped in parentheses here. It is stored as-is in the filter
            ' handed to GetFilteredData.
            Dim sFilter As String = "cptype='" & sInstType & "'"
            Dim drFiltered() As DataRow = GetFilteredData(Segment, sFilter, True, New String() {"expiry"}, bAddItemALL)
            ' The result overwrites the shared m_aAllExpiriesDX field and is then returned.
            m_aAllExpiriesDX = Array.ConvertAll(Of DataRow, ImageComboBoxItem)(drFiltered, New Converter(Of DataRow, ImageComboBoxItem)(AddressOf DR2ExpiryDX))
            Return m_aAllExpiriesDX
        Catch ex As Exception
            ErrorLog(ex)
            Return New ImageComboBoxItem() {}
        End Try
    End Function
    Public Function GetAllExpiriesDX(ByVal Segment As ExchSegment, ByVal bAddItemALL As Boolean) As ImageComboBoxItem()
        Try
            ' Rebuilt on every call: the typed variant above also writes m_aAllExpiriesDX, and the
            ' Segment may differ from the last call's.
            Dim drFiltered() As DataRow = GetFilteredData(Segment, String.Empty, True, New String() {"expiry"}, bAddItemALL)
            m_aAllExpiriesDX = Array.ConvertAll(Of DataRow, ImageComboBoxItem)(drFiltered, New Converter(Of DataRow, ImageComboBoxItem)(AddressOf DR2ExpiryDX))
            Return m_aAllExpiriesDX
        Catch ex As Exception
            ErrorLog(ex)
            Return New ImageComboBoxItem() {}
        End Try
    End Function
    ''' <summary>
    ''' If formatting fails, an empty ImageComboBoxItem is returned, so the converted array still
    ''' holds one item per row.
    ''' </summary>
    Private Function DR2ExpiryDX(ByVal dr As DataRow) As ImageComboBoxItem
        Try
            Return New ImageComboBoxItem(SecondsFrom1980ToDt(Conv2Int(dr("expiry"))).ToString("ddMMMyy"))
        Catch ex As Exception
            ErrorLog(ex)
            Return New ImageComboBoxItem()
        End Try
    End Function
    ''' <summary>
    ''' Finds the nearest expiry with GetCurrExpiry, then returns the smallest scripcode for that
    ''' symbol and expiry with strikeprice 0. It returns 0 on an exception.
    ''' </summary>
    Public Function GetCurrExpToken(ByVal sSymbol As String) As UInteger
        Try
            Dim nExp As Integer = GetCurrExpiry(sSymbol)
            Return Conv2UInt(m_dt(2).Compute("min(scripcode)", "name in ('" & sSymbol & "') and expiry=" & nExp & " and strikeprice = 0"))
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function
    ''' <summary>
    ''' Looks up the first m_dtMerged row with this scripcode and maps its CPType through
    ''' GetInstType. When no row matches, an empty string is passed instead. An exception returns
    ''' the enum's default value.
    ''' </summary>
    Public Function InstType(ByVal iToken As UInteger) As eInstType
        Try
            Dim sFilter As String = "scripcode=" & iToken.ToString()
            Dim drFiltered() As DataRow = m_dtMerged.Select(sFilter)
            Dim eCPType As String = String.Empty
            If drFiltered.Length > 0 Then eCPType = drFiltered(0).Item("CPType").ToString()
            Return GetInstType(eCPType)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function
    ''' <summary>
    ''' Word names such as "Futures" are matched without regard to case, but the short codes must be
    ''' upper case. Calls and puts return a fragment that closes and reopens the quotes, so
    ''' "cptype='" &amp; result &amp; "'" yields two alternatives. An unknown type gives "", which
    ''' makes the clause cptype=''.
    ''' </summary>
    Private Function InstType2CPType(ByVal sInstType As String) As String
        Try
            If sInstType.ToUpper() = "FUTURES" OrElse sInstType = "XX" OrElse sInstType.ToUpper() = "FUTCOM" Then Return "XX"
            If sInstType.ToUpper() = "CALLS" OrElse sInstType = "CA" OrElse sInstType = "CE" Then Return "CA' or cptype='CE"
            If sInstType.ToUpper() = "PUTS" OrElse sInstType = "PA" OrElse sInstType = "PE" Then Return "PA' or cptype='PE"
            If sInstType.ToUpper() = "SPREAD" Then Return "SP"
            Return String.Empty
        Catch ex As Exception
            ErrorLog(ex)
            Return String.Empty
        End Try
    End Function
    ''' <summary>
    ''' Gives one code per instrument type, used here only to build cache keys. Unlike
    ''' InstType2CPType, it maps "FUTCOM" to an empty string.
    ''' </summary>
    Private Function InstType2CPTypeNew(ByVal sInstType As String) As String
        Try
            If sInstType.ToUpper() = "FUTURES" OrElse sInstType = "XX" Then Return "XX"
            If sInstType.ToUpper() = "CALLS" OrElse sInstType = "CA" OrElse sInstType = "CE" Then Return "CA"
            If sInstType.ToUpper() = "PUTS" OrElse sInstType = "PA" OrElse sInstType = "PE" Then Return "PA"
            If sInstType.ToUpper() = "SPREAD" Then Return "SP"
            Return String.Empty
        Catch ex As Exception
            ErrorLog(ex)
            Return String.Empty
        End Try
    End Function
    ''' <summary>
    ''' Reads the expiry column as an integer and formats it as a two-digit day, an abbreviated
    ''' month name in the current culture, and a two-digit year. It returns an empty string on
    ''' failure.
    ''' </summary>
    Private Function DR2Expiry(ByVal dr As DataRow) As String
        Try
            Return SecondsFrom1980ToDt(Conv2Int(dr("expiry"))).ToString("ddMMMyy")
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return String.Empty
    End Function
    Private Function Int2Expiry(ByVal iExpiry As Integer) As String
        Try
            Return SecondsFrom1980ToDt(iExpiry).ToString("ddMMMyy")
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return String.Empty
    End Function
    ''' <summary>
    ''' Returns the strikes for one underlying, instrument type and expiry. The expiry is the
    ''' ddMMMyy text, or "--ALL--" to skip the expiry clause. A cache hit in m_htStrikePrices is
    ''' converted to strings without an "--All--" entry.
    ''' </summary>
    Public Function GetStrikePrices(ByVal Segment As ExchSegment, ByVal sUnderLying As String, ByVal sInstType As String, ByVal sExpiry As String, Optional ByVal bAddItemALL As Boolean = False) As String()
        Try
            Dim sKey As String = String.Format("{0}_{1}_{2}_{3}", Conv2Int(Segment), sUnderLying, InstType2CPTypeNew(sInstType), sExpiry)
            If m_htStrikePrices.Contains(sKey) = True Then Return Array.ConvertAll(Of Single, String)((CType(m_htStrikePrices(sKey), Single())), New Converter(Of Single, String)(AddressOf Sng2StrikePrices))
            Dim sFilter As String = "name='" & sUnderLying.Replace("'", "''") & "' and (cptype='" & InstType2CPType(sInstType) & "')"
            If sExpiry.ToUpper() <> "--ALL--" Then
                Select Case Segment
                    Case ExchSegment.NCDEXComm
                        sFilter &= " and expiry=" & SecondsFrom1980(sExpiry)
                    Case Else
                        ' Every segment except NCDEXComm adds 52200 seconds (14 h 30 min) to the
                        ' parsed expiry. Stored expiries for those segments must therefore carry
                        ' the same offset for the equality to match.
                        sFilter &= " and expiry=" & SecondsFrom1980(sExpiry) + 52200
                End Select
            End If
            Dim drFiltered() As DataRow = New DataRow() {}
            If m_bSQLite = True Then
                Dim sSQLiteQuery As String = "SELECT StrikePrice FROM ScripMaster WHERE " & sFilter & " and segment=" & Conv2Int(Segment)
                Dim dt As DataTable = oSQLiteDB.GetDataTable(sSQLiteQuery)
                If (dt IsNot Nothing AndAlso dt.Rows.Count > 0) Then
                    drFiltered = dt.Select("1=1")
                End If
            Else
                drFiltered = GetFilteredData(Segment, sFilter, True, New String() {"strikeprice"}, bAddItemALL)
            End If
            If drFiltered.Length > 0 Then
                Dim aSng() As Single = Array.ConvertAll(Of DataRow, Single)(drFiltered, New Converter(Of DataRow, Single)(AddressOf DR2StrikePrices))
                ' Sorting as Single gives numeric order. Strikes 100, 95 and 105 come out as "95",
                ' "100", "105", not in the text order "100", "105", "95".
                Array.Sort(aSng)
                If bAddItemALL = True Then
                    Dim t() As String = New String() {"--All--"}
                    Dim arr() = Array.ConvertAll(Of Single, String)(aSng, New Converter(Of Single, String)(AddressOf Sng2StrikePrices))
                    ReDim Preserve t(arr.Length)
                    Array.Copy(arr, 0, t, 1, arr.Length)
                    Return t
                Else
                    Return Array.ConvertAll(Of Single, String)(aSng, New Converter(Of Single, String)(AddressOf Sng2StrikePrices))
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return New String() {}
    End Function
    ''' <summary>
    ''' Reads the strikeprice column as a Single. On an exception it returns 0, the default Single.
    ''' </summary>
    Private Function DR2StrikePrices(ByVal dr As DataRow) As Single
        Try
            Return Conv2Sng(dr("strikeprice"))
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function
    ''' <summary>
    ''' Uses Single.ToString in the current culture, so 100 becomes "100" and 100.5 becomes "100.5".
    ''' </summary>
    Private Function Sng2StrikePrices(ByVal aItem As Single) As String
        Try
            Return aItem.ToString
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return String.Empty
    End Function
End Class

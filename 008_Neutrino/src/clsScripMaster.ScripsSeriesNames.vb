' Looks up scrips in the scrip master data in three ways: it converts a token between the two
' cash-segment tables by matching names, it builds scrip-name lists for pickers, and it resolves
' the series, company name, name or symbol for a token. The list builders read rows from the
' SQLite ScripMaster table when m_bSQLite is True, and otherwise from GetFilteredData. They then
' turn each row into a string or a DevExpress ImageComboBoxItem by passing a DR2* converter to
' Array.ConvertAll. The built lists are cached in the m_a* fields and rebuilt only while a cache
' is empty. The token lookups query m_dt(0), m_dt(1) or m_dtMerged directly, and each public
' method logs exceptions through ErrorLog and returns an empty or zero result instead of throwing.
Option Strict On
Imports ClassLibrary.mdlCommon
Imports GalneVex.Custom
Imports ClassLibrary
Imports System.Threading
Imports System.Data.SqlClient

Partial Public Class clsScripMaster

    ''' <summary>
    ''' Maps a token from m_dt(1) to m_dt(0) by company name. It reads the trimmed name of the first
    ''' row with that scripcode, then looks for a row in m_dt(0) with the same name in exchange N,
    ''' exchange type C and series EQ.
    ''' </summary>
    Public Function GetNSEToken(ByVal iBSEToken As UInt32) As UInt32
        Dim rows() As DataRow
        Dim sCriteria As String, sName As String
        Try
            ' The token is numeric, so it goes unquoted into the DataTable filter expression.
            sCriteria = "scripcode=" & iBSEToken.ToString
            rows = m_dt(1).Select(sCriteria)
            If rows.Length > 0 Then
                sName = rows(0).Item("name").ToString.Trim
                ' Single quotes are doubled so that a name such as O'NEIL stays inside the
                ' filter's string literal. Only the EQ series qualifies, so a scrip listed only
                ' under other series gives no match.
                sCriteria = "name='" & Replace(sName, "'", "''") & "' and exch='N' and exchtype='C' and series='EQ'"
                rows = m_dt(0).Select(sCriteria)
                If rows.Length > 0 Then
                    ' Only the first match is used. When either lookup finds nothing, the function
                    ' ends without a Return and yields the UInt32 default of 0, which is also the
                    ' result after a logged exception.
                    Return Conv2UInt(rows(0).Item("scripcode"))
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Does the reverse mapping: it takes the name from the m_dt(0) row and looks for it among the
    ''' m_dt(1) rows. It returns 0 when nothing matches.
    ''' </summary>
    Public Function GetBSEToken(ByVal iNSEToken As UInt32) As UInt32
        Dim rows() As DataRow
        Dim sCriteria As String, sName As String
        Try
            sCriteria = "scripcode=" & iNSEToken.ToString
            rows = m_dt(0).Select(sCriteria)
            If rows.Length > 0 Then
                sName = rows(0).Item("name").ToString.Trim
                ' This lookup has no series condition, so any exchange B cash row with the same
                ' name qualifies and the first one wins.
                sCriteria = "name='" & Replace(sName, "'", "''") & "' and exch='B' and exchtype='C'"
                rows = m_dt(1).Select(sCriteria)
                If rows.Length > 0 Then
                    Return Conv2UInt(rows(0).Item("scripcode"))
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Chooses the list from the first character of sExch: N gives NSE cash, B gives BSE cash and U
    ''' gives NSE currency. An empty or Nothing sExch makes Substring throw, which is logged and
    ''' returns an empty array.
    ''' </summary>
    Public Function GetScrips(ByVal sExch As String) As String()
        Try
            If sExch.Substring(0, 1) = "N" Then
                Return GetNSEScrips()
            ElseIf sExch.Substring(0, 1) = "B" Then
                Return GetBSEScrips()
            ElseIf sExch.Substring(0, 1) = "U" Then
                Return GetNSECurrScrips()
            End If
            ' Any other leading character also returns an empty array.
            Return New String() {}
        Catch ex As Exception
            ErrorLog(ex)
            Return New String() {}
        End Try
    End Function

    Public Function GetNSEScrips() As String()
        Dim rows() As DataRow, dtSQLite As DataTable, sQuery As String
        Try
            ' The list is built only while the cached array is empty. If the source has no rows,
            ' the cache stays empty and the query runs again on the next call. The cached field
            ' must already be an array, because .Length on Nothing throws.
            If m_aNSEScrips.Length = 0 Then
                rows = New DataRow() {}
                If m_bSQLite = True Then
                    sQuery = "SELECT Name FROM ScripMaster WHERE Segment=" & Conv2Int(ExchSegment.NSECash)
                    dtSQLite = oSQLiteDB.GetDataTable(sQuery)
                    If dtSQLite Is Nothing = False AndAlso dtSQLite.Rows.Count > 0 Then
                        ' Select("1=1") is a filter that matches every row, so it turns the whole
                        ' result table into a DataRow array, the same shape GetFilteredData
                        ' returns.
                        rows = dtSQLite.Select("1=1")
                    End If
                Else
                    rows = GetFilteredData(ExchSegment.NSECash, String.Empty, False, New String() {"name"}, False)
                End If
                If rows.Length > 0 Then
                    m_aNSEScrips = Array.ConvertAll(Of DataRow, String)(rows, AddressOf DR2ScripName)
                    ' Array.Sort on strings uses the current culture's comparison, so the order is
                    ' alphabetical by name.
                    Array.Sort(m_aNSEScrips)
                End If
            End If
            Return m_aNSEScrips
        Catch ex As Exception
            ErrorLog(ex)
            Return New String() {}
        End Try
    End Function

    ''' <summary>
    ''' Returns one flat array for BSE cash: all scrip names first, then all scrip codes as text. A
    ''' picker can therefore match either a name or a code.
    ''' </summary>
    Public Function GetBSEScrips() As String()
        Dim aNames() As String, aCodes() As String, rows() As DataRow, dtSQLite As DataTable, sQuery As String, aiKey() As Int32
        Try
            If m_aBSEScrips.Length = 0 Then
                aNames = New String() {}
                aCodes = New String() {}
                rows = New DataRow() {}
                If m_bSQLite = True Then
                    sQuery = "SELECT ScripCode, Name FROM ScripMaster WHERE Segment=" & Conv2Int(ExchSegment.BSECash)
                    dtSQLite = oSQLiteDB.GetDataTable(sQuery)
                    If dtSQLite Is Nothing = False AndAlso dtSQLite.Rows.Count > 0 Then
                        rows = dtSQLite.Select("1=1")
                    End If
                Else
                    rows = GetFilteredData(ExchSegment.BSECash, String.Empty, False, New String() {"name", "scripcode"}, False)
                End If
                If rows.Length > 0 Then
                    aNames = Array.ConvertAll(Of DataRow, String)(rows, AddressOf DR2ScripName)
                    ' Names and codes are sorted separately. Entry i of the names is therefore not
                    ' the name for entry i of the codes; the two halves are independent lists.
                    Array.Sort(aNames)
                    ' The codes are sorted as Int32 before they become text, so the order is
                    ' numeric. For example, 9 comes before 10, whereas a string sort would put
                    ' "10" first.
                    aiKey = Array.ConvertAll(Of DataRow, Int32)(rows, AddressOf DR2ScripCode)
                    Array.Sort(aiKey)
                    aCodes = Array.ConvertAll(Of Int32, String)(aiKey, AddressOf DR2ScripCode)

                    ' With 3 rows this allocates indices 0 to 5. Names fill 0 to 2 and codes fill
                    ' 3 to 5.
                    ReDim m_aBSEScrips(aNames.Length + aCodes.Length - 1)

                    Array.Copy(aNames, 0, m_aBSEScrips, 0, aNames.Length)
                    Array.Copy(aCodes, 0, m_aBSEScrips, aNames.Length, aCodes.Length)
                End If
            End If
            Return m_aBSEScrips
        Catch ex As Exception
            ErrorLog(ex)
            Return New String() {}
        End Try
    End Function

    Private Function DR2ScripName(ByVal dr As DataRow) As String
        Try
            Return dr.Item("name").ToString
        Catch ex As Exception
            ErrorLog(ex)
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Builds the text "name expiry cptype strike-code". The expiry is the Expiry value passed
    ''' through N2D and formatted as ddMMMyy, using the current culture's month names. A Cptype of
    ''' "XX" and a StrikePrice of "0" become empty, so their spaces remain. For example, name USDINR
    ''' with code 1234 gives "USDINR &lt;expiry&gt;  -1234", with two spaces before the dash.
    ''' </summary>
    Private Function DR2ScripDetail(ByVal dr As DataRow) As String
        Try
            Dim dt As Date = N2D(CType(dr.Item("Expiry"), UInteger))
            Return dr.Item("name").ToString & " " & dt.ToString("ddMMMyy") & " " & _
            IIf(dr.Item("Cptype").ToString <> "XX", dr.Item("Cptype").ToString, "").ToString & " " & _
            IIf(dr.Item("StrikePrice").ToString <> "0", dr.Item("StrikePrice").ToString, "").ToString & "-" & _
            dr.Item("Scripcode").ToString
        Catch ex As Exception
            ErrorLog(ex)
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Reads scripcode as an Int32 for numeric sorting. On a conversion exception it logs and falls
    ''' through, so it returns the default of 0.
    ''' </summary>
    Private Function DR2ScripCode(ByVal dr As DataRow) As Int32
        Try
            Return Conv2Int(dr.Item("scripcode"))
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' This overload has the same name but goes the other way: it turns a sorted Int32 code back
    ''' into text. VB picks it by the argument type when the method is used as a ConvertAll
    ''' delegate.
    ''' </summary>
    Private Function DR2ScripCode(ByVal iItem As Int32) As String
        Try
            Return iItem.ToString
        Catch ex As Exception
            ErrorLog(ex)
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' The ImageComboBoxItem counterpart of DR2ScripName. It uses the name as the item's
    ''' description, and a failure yields an item created with the parameterless constructor.
    ''' </summary>
    Private Function DR2ScripNameDX(ByVal dr As DataRow) As DevExpress.XtraEditors.Controls.ImageComboBoxItem
        Try
            Return New DevExpress.XtraEditors.Controls.ImageComboBoxItem(dr.Item("name").ToString)
        Catch ex As Exception
            ErrorLog(ex)
            Return New DevExpress.XtraEditors.Controls.ImageComboBoxItem
        End Try
    End Function

    ''' <summary>
    ''' Builds the same description text as DR2ScripDetail, wrapped in an ImageComboBoxItem.
    ''' </summary>
    Private Function DR2ScripDetailDX(ByVal dr As DataRow) As DevExpress.XtraEditors.Controls.ImageComboBoxItem
        Try
            Dim dt As Date = N2D(CType(dr.Item("Expiry"), UInteger))
            Dim sDesc As String = dr.Item("name").ToString & " " & dt.ToString("ddMMMyy") & " " & _
               IIf(dr.Item("Cptype").ToString <> "XX", dr.Item("Cptype").ToString, "").ToString & " " & _
               IIf(dr.Item("StrikePrice").ToString <> "0", dr.Item("StrikePrice").ToString, "").ToString & "-" & _
               dr.Item("Scripcode").ToString
            Return New DevExpress.XtraEditors.Controls.ImageComboBoxItem(sDesc)
        Catch ex As Exception
            ErrorLog(ex)
            Return New DevExpress.XtraEditors.Controls.ImageComboBoxItem
        End Try
    End Function

    ''' <summary>
    ''' Behaves the same as DR2ScripCode(DataRow), including returning 0 after a logged failure.
    ''' </summary>
    Private Function DR2ScripCodeDX(ByVal dr As DataRow) As Int32
        Try
            Return Conv2Int(dr.Item("scripcode"))
        Catch ex As Exception
            ErrorLog(ex)

        End Try
    End Function

    ''' <summary>
    ''' Wraps the text of a sorted numeric code in an ImageComboBoxItem for the code half of the BSE
    ''' picker list.
    ''' </summary>
    Private Function DR2ScripCodeDX(ByVal iItem As Int32) As DevExpress.XtraEditors.Controls.ImageComboBoxItem
        Try
            Return New DevExpress.XtraEditors.Controls.ImageComboBoxItem(iItem.ToString)
        Catch ex As Exception
            ErrorLog(ex)
            Return New DevExpress.XtraEditors.Controls.ImageComboBoxItem
        End Try
    End Function

    ''' <summary>
    ''' Builds the NSE currency list from DR2ScripDetail strings. The whole string is sorted, so
    ''' entries group by name and then by expiry text in alphabetical order, not in date order.
    ''' </summary>
    Public Function GetNSECurrScrips() As String()
        Dim rows() As DataRow, dtSQLite As DataTable, sQuery As String
        Try
            If m_aNSECurrScrips.Length = 0 Then
                rows = New DataRow() {}
                If m_bSQLite = True Then
                    ' Selects exactly the columns that DR2ScripDetail reads. DataRow column lookup
                    ' ignores case, so CPType here still satisfies Cptype there.
                    sQuery = "SELECT Segment, ScripCode, Name, Expiry, CPType, StrikePrice FROM ScripMaster WHERE segment=" & Conv2Int(ExchSegment.NSECurr)
                    dtSQLite = oSQLiteDB.GetDataTable(sQuery)
                    If dtSQLite Is Nothing = False AndAlso dtSQLite.Rows.Count > 0 Then
                        rows = dtSQLite.Select("1=1")
                    End If
                Else
                    rows = GetFilteredData(ExchSegment.NSECurr, String.Empty, False, New String() {"name", "expiry", "Scripcode", "CPTYPE", "StrikePrice"}, False)
                End If

                If rows.Length > 0 Then
                    m_aNSECurrScrips = Array.ConvertAll(Of DataRow, String)(rows, AddressOf DR2ScripDetail)
                    Array.Sort(m_aNSECurrScrips)
                End If
            End If
            Return m_aNSECurrScrips
        Catch ex As Exception
            ErrorLog(ex)
            Return New String() {}
        End Try
    End Function

    Public Function GetNSEScripsDX() As DevExpress.XtraEditors.Controls.ImageComboBoxItem()
        Dim rows() As DataRow
        Try
            ' This list comes only from GetFilteredData, with True as the third argument, and it
            ' is not sorted. An empty result leaves the cache empty, so it is rebuilt on the next
            ' call.
            If m_aNSEScripsDX.Length = 0 Then
                rows = GetFilteredData(ExchSegment.NSECash, String.Empty, True, New String() {"name"}, False)
                m_aNSEScripsDX = Array.ConvertAll(Of DataRow, DevExpress.XtraEditors.Controls.ImageComboBoxItem)(rows, AddressOf DR2ScripNameDX)
            End If
            Return m_aNSEScripsDX
        Catch ex As Exception
            ErrorLog(ex)
            Return New DevExpress.XtraEditors.Controls.ImageComboBoxItem() {}
        End Try
    End Function

    ''' <summary>
    ''' Builds the BSE picker items as names followed by codes, like GetBSEScrips. Here the names
    ''' keep the order GetFilteredData returns while the codes are sorted numerically, and the two
    ''' halves come from separate GetFilteredData calls.
    ''' </summary>
    Public Function GetBSEScripsDX() As DevExpress.XtraEditors.Controls.ImageComboBoxItem()
        Dim rows() As DataRow, aiKey() As Int32, aCodes() As DevExpress.XtraEditors.Controls.ImageComboBoxItem, aNames() As DevExpress.XtraEditors.Controls.ImageComboBoxItem
        Try
            If m_aBSEScripsDX.Length = 0 Then
                aNames = New DevExpress.XtraEditors.Controls.ImageComboBoxItem() {}
                aCodes = New DevExpress.XtraEditors.Controls.ImageComboBoxItem() {}

                rows = GetFilteredData(ExchSegment.BSECash, String.Empty, False, New String() {"name"}, False)
                aNames = Array.ConvertAll(Of DataRow, DevExpress.XtraEditors.Controls.ImageComboBoxItem)(rows, AddressOf DR2ScripNameDX)

                rows = GetFilteredData(ExchSegment.BSECash, String.Empty, False, New String() {"scripcode"}, False)
                aiKey = Array.ConvertAll(Of DataRow, Int32)(rows, AddressOf DR2ScripCode)
                Array.Sort(aiKey)
                aCodes = Array.ConvertAll(Of Int32, DevExpress.XtraEditors.Controls.ImageComboBoxItem)(aiKey, AddressOf DR2ScripCodeDX)

                ' If both fetches return no rows, this becomes ReDim(-1), an empty array, so the
                ' cache stays empty and is rebuilt next time.
                ReDim m_aBSEScripsDX(aNames.Length + aCodes.Length - 1)

                Array.Copy(aNames, 0, m_aBSEScripsDX, 0, aNames.Length)
                Array.Copy(aCodes, 0, m_aBSEScripsDX, aNames.Length, aCodes.Length)
            End If
            Return m_aBSEScripsDX
        Catch ex As Exception
            ErrorLog(ex)
            Return New DevExpress.XtraEditors.Controls.ImageComboBoxItem() {}
        End Try
    End Function

    ''' <summary>
    ''' Lists the series for one scrip in a cash segment: BSE when sExch is exactly "B", NSE
    ''' otherwise. In the SQLite branch the rows come from the ScripMaster query; in the other
    ''' branch they come from GetFilteredData with the same criteria.
    ''' </summary>
    Public Function GetSeries(ByVal sExch As String, ByVal sScrip As String) As String()
        Dim sSeg As ExchSegment, rows() As DataRow, sCriteria As String, dtSQLite As DataTable, sQuery As String
        Try
            'NSE series by scripcode/name
            sSeg = ExchSegment.NSECash
            If sExch = "B" Then
                'BSE series by scripcode/name
                sSeg = ExchSegment.BSECash
            End If
            rows = New DataRow() {}
            ' sScrip can be a name or a code, because both columns are compared as quoted text.
            ' For example, "500010" finds the row whose scripcode is 500010 even though no name
            ' equals it.
            sCriteria = "(name='" & Replace(sScrip, "'", "''") & "' or scripcode='" & Replace(sScrip, "'", "''") & "') "

            If m_bSQLite = True Then
                sQuery = "SELECT series FROM ScripMaster WHERE " & sCriteria & " and Segment=" & Conv2Int(sSeg)
                dtSQLite = oSQLiteDB.GetDataTable(sQuery)
                If dtSQLite Is Nothing = False AndAlso dtSQLite.Rows.Count > 0 Then
                    rows = dtSQLite.Select("1=1")
                End If
            Else
                rows = GetFilteredData(sSeg, sCriteria, False, New String() {"series"}, False)
            End If
            If rows.Length > 0 Then
                ' Gives one entry per matching row, with no duplicate removal and no sorting.
                Return Array.ConvertAll(Of DataRow, String)(rows, AddressOf DR2Series)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return New String() {}
    End Function

    Private Function DR2Series(ByVal dr As DataRow) As String
        Try
            Return dr.Item("series").ToString
        Catch ex As Exception
            ErrorLog(ex)
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Returns the series of the first m_dtMerged row with this scripcode, or an empty string when
    ''' no row matches.
    ''' </summary>
    Public Function GetSeries(ByVal iToken As UInt32) As String
        Dim rows() As DataRow, sCriteria As String

        Try
            sCriteria = "scripcode=" & iToken.ToString
            rows = m_dtMerged.Select(sCriteria)
            If rows.Length > 0 Then
                Return rows(0).Item("series").ToString
            End If
            Return String.Empty
        Catch ex As Exception
            ErrorLog(ex)
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' The picker version of GetSeries. It matches on the name only, so passing a code returns no
    ''' items, and it always uses GetFilteredData.
    ''' </summary>
    Public Function GetSeriesDX(ByVal sExch As String, ByVal sScrip As String) As DevExpress.XtraEditors.Controls.ImageComboBoxItem()
        Dim rows() As DataRow, sSeg As ExchSegment, sCriteria As String
        Try
            sSeg = ExchSegment.NSECash
            If sExch = "B" Then
                sSeg = ExchSegment.BSECash
            End If

            sCriteria = "name='" & Replace(sScrip, "'", "''") & "'"

            rows = GetFilteredData(sSeg, sCriteria, False, New String() {"series"}, False)
            Return Array.ConvertAll(Of DataRow, DevExpress.XtraEditors.Controls.ImageComboBoxItem)(rows, AddressOf DR2SeriesDX)
        Catch ex As Exception
            ErrorLog(ex)
            Return New DevExpress.XtraEditors.Controls.ImageComboBoxItem() {}
        End Try
    End Function

    Private Function DR2SeriesDX(ByVal dr As DataRow) As DevExpress.XtraEditors.Controls.ImageComboBoxItem
        Try
            Return New DevExpress.XtraEditors.Controls.ImageComboBoxItem(dr.Item("series").ToString)
        Catch ex As Exception
            ErrorLog(ex)
            Return New DevExpress.XtraEditors.Controls.ImageComboBoxItem
        End Try
    End Function

    ''' <summary>
    ''' Returns the company name for a symbol in a cash segment, optionally narrowed to one series.
    ''' It returns an empty string when nothing matches or the lookup fails.
    ''' </summary>
    Public Function GetCoName(ByVal sExch As String, ByVal sSymbol As String, Optional ByVal sSeries As String = "") As String
        Dim rows() As DataRow, sSeg As ExchSegment, sCriteria As String
        Try
            sSeg = ExchSegment.NSECash
            If sExch = "B" Then
                sSeg = ExchSegment.BSECash
            End If

            ' Numeric input is treated as a scripcode and stays unquoted. For example, "532540"
            ' gives scripcode=532540, while "INFY" gives name='INFY'.
            If IsNumeric(sSymbol) = True Then
                sCriteria = "scripcode=" & sSymbol
            Else
                sCriteria = "name='" & Replace(sSymbol, "'", "''") & "'"
            End If

            ' The series condition is added only when sSeries is non-empty, so omitting it matches
            ' every series of the symbol.
            If sSeries = String.Empty = False Then
                sCriteria += " and series='" & Replace(sSeries, "'", "''") & "'"
            End If

            If m_bSQLite = True Then
                ' The SQLite query is limited to sSeg's Segment, like the in-memory lookup.
                ' When several rows match, it returns whichever row ExecuteScalar sees first.
                sCriteria = "SELECT CoName FROM ScripMaster WHERE " & sCriteria & " and Segment=" & Conv2Int(sSeg)
                Return Conv2Str(oSQLiteDB.ExecuteScalar(sCriteria))
            Else
                ' In the in-memory branch only the first matching row's CoName is used.
                rows = GetFilteredData(sSeg, sCriteria, False, New String() {"CoName"}, False)
                If rows.Length > 0 Then
                    Return Conv2Str(rows(0).Item("CoName"))
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return String.Empty
    End Function

    ''' <summary>
    ''' Returns the trimmed name of the first m_dtMerged row with this token, or an empty string.
    ''' </summary>
    Public Function GetName(ByVal iToken As UInt32) As String
        Dim rows() As DataRow, sCriteria As String

        Try
            sCriteria = "scripcode=" & iToken.ToString
            rows = m_dtMerged.Select(sCriteria)
            If rows.Length > 0 Then
                Return rows(0).Item("name").ToString.Trim()
            End If
            Return String.Empty
        Catch ex As Exception
            ErrorLog(ex)
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Formats the first matching m_dtMerged row with GetSymbol(row, "L"). Unlike
    ''' GetSymbol(iToken), it does not wait on m_InProcess and does not check m_dtMerged for
    ''' Nothing; either problem is caught and yields an empty string.
    ''' </summary>
    Public Function GetNameWithExpiry(ByVal iToken As UInt32) As String
        Dim rows() As DataRow, sCriteria As String

        Try
            sCriteria = "scripcode=" & iToken.ToString
            rows = m_dtMerged.Select(sCriteria)
            If rows.Length > 0 Then
                Return GetSymbol(rows(0), "L")
            End If
            Return String.Empty
        Catch ex As Exception
            ErrorLog(ex)
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' The "L" format reads m_dtMerged and formats the first matching row with GetSymbol(row, "L").
    ''' Any other format goes to GetSymbol1. It returns an empty string when m_dtMerged is Nothing
    ''' or no row matches.
    ''' </summary>
    Public Function GetSymbol(ByVal iToken As UInt32, Optional ByVal SymbolFormat As String = "L") As String
        Dim rows() As DataRow, sCriteria As String

        Try
            If SymbolFormat = "L" Then
                If m_dtMerged Is Nothing = False Then
                    sCriteria = "scripcode=" & iToken.ToString

                    ' Waits while m_InProcess is True before selecting from m_dtMerged. DoEvents
                    ' keeps the caller's message loop running and Sleep(1) yields the CPU, and the
                    ' loop keeps waiting as long as the flag stays True.
                    While m_InProcess = True
                        Windows.Forms.Application.DoEvents()
                        System.Threading.Thread.Sleep(1)
                    End While

                    rows = m_dtMerged.Select(sCriteria)
                    If rows.Length > 0 Then
                        Return GetSymbol(rows(0), "L")
                    End If
                    Return String.Empty
                Else
                    Return String.Empty
                End If
            Else
                Return GetSymbol1(iToken)
            End If
        Catch ex As Exception
            ErrorLog(ex)
            Return String.Empty
        End Try
    End Function


    ''' <summary>
    ''' Finds the first m_dtMerged row for the token and formats it with the GetSymbol1(DataRow)
    ''' overload. It returns an empty string when no row matches.
    ''' </summary>
    Public Function GetSymbol1(ByVal iToken As UInt32) As String
        Dim rows() As DataRow, sCriteria As String

        Try
            sCriteria = "scripcode=" & iToken.ToString
            rows = m_dtMerged.Select(sCriteria)
            If rows.Length > 0 Then
                Return GetSymbol1(rows(0))
            End If
            Return String.Empty
        Catch ex As Exception
            ErrorLog(ex)
            Return String.Empty
        End Try
    End Function

End Class

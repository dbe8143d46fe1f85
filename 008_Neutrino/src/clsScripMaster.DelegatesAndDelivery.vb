' Looks up attributes of a scrip by its token, mostly from the merged in-memory table m_dtMerged
' and partly from the per-segment tables m_dt or the SQLite master. Most lookups filter on
' "scripcode=<token>" and read only the first matching row. When no row matches, or an exception
' is caught and passed to ErrorLog, a function either returns an explicit fallback or reaches its
' end and yields its return type's default value. Only IsOptionScrip waits for m_InProcess to
' clear before it reads the merged table.
Imports System.Data
Imports System.Data.SQLite
Imports GalneVex.Custom
Imports System.Threading
Imports ClassLibrary

Partial Public Class clsScripMaster

    Public Delegate Sub DownloadCompletedEventHandler()
    Public Delegate Sub ReadMasterDoneEventHandler()
    Public Delegate Sub ReqMasterFullDwnldEventHandler(ByVal seg As ExchSegment)

    ''' <summary>
    ''' An UnderlyingType of "I", in either case, gives Index. Any other value, including an empty
    ''' one, gives Stock. With no matching row, the enum's zero value comes back.
    ''' </summary>
    Public Function GetUnderlyingType(ByVal iToken As UInteger) As eUnderlyingType
        Try
            Dim sFilt As String = "scripcode=" + iToken.ToString
            Dim rows() As DataRow = m_dtMerged.Select(sFilt)
            If rows.Length > 0 Then
                Dim uType As String = rows(0).Item("UnderlyingType").ToString
                If uType.ToUpper = "I" Then
                    Return eUnderlyingType.Index
                Else
                    Return eUnderlyingType.Stock
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    Public Function IsOptionScrip(ByVal iToken As UInteger) As Boolean
        Try
            Dim sFilt As String = "scripcode=" + iToken.ToString
            ' Busy-waits while m_InProcess is set, pumping UI messages and sleeping 1 ms per pass
            ' so the form stays responsive. If the flag never clears, this call never returns.
            Do While m_InProcess
                Application.DoEvents()
                Thread.Sleep(1)
            Loop
            Dim rows() As DataRow = m_dtMerged.Select(sFilt)
            If rows.Length > 0 Then
                ' Any CPType other than "XX" or empty counts as an option. So "XX" gives False,
                ' and any other non-empty code gives True.
                Return (rows(0).Item("CPType").ToString <> "XX" AndAlso rows(0).Item("CPType").ToString <> "")
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Uses GetScripData rather than a filter on m_dtMerged. It always returns a CashMDDet, which
    ''' keeps its default field values when no row is found or a conversion fails part way.
    ''' </summary>
    Public Function GetCashMDDet(ByVal iToken As UInteger) As CashMDDet
        Dim oCashMD As New CashMDDet
        Try
            Dim rows() As DataRow = GetScripData(iToken)
            If rows IsNot Nothing AndAlso rows.Length > 0 Then
                oCashMD.FaceValue = Conv2Sng(rows(0).Item("FaceValue"))
                oCashMD.ISIN = rows(0).Item("ISIN").ToString
                oCashMD.RecordDate = Conv2Int(rows(0).Item("RecordDate"))
                oCashMD.ExDate = Conv2Int(rows(0).Item("ExDate"))
                oCashMD.BCStartDt = Conv2Int(rows(0).Item("BCStartDt"))
                oCashMD.BCEndDt = Conv2Int(rows(0).Item("BCEndDt"))
                oCashMD.NDStartDt = Conv2Int(rows(0).Item("NDStartDt"))
                oCashMD.NDEndDt = Conv2Int(rows(0).Item("NDEndDt"))
                oCashMD.Purpose = Conv2Str(rows(0).Item("Purpose"))
                oCashMD.CoName = Conv2Str(rows(0).Item("CoName"))
                oCashMD.IssuedCap = Conv2Int64(rows(0).Item("IssuedCap"))
                oCashMD.QtyFreeze = Conv2Int(rows(0).Item("QtyFreeze"))
                ' The stored Haircut is scaled by 100; for example, 0.125 becomes a VarMargin of
                ' 12.5.
                oCashMD.VarMargin = Conv2Sng(rows(0).Item("Haircut")) * 100
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return oCashMD
    End Function

#Region "Get Custom Object of type eSSEC"

    Public Function GetSSEC(ByVal iToken As UInteger) As eSSEC
        Try
            Dim sFilt As String = "scripcode=" + iToken.ToString
            Dim rows() As DataRow = m_dtMerged.Select(sFilt)
            If rows.Length > 0 Then
                ' CByte throws OverflowException for an SSEC outside 0 to 255. That exception is
                ' caught and logged, and the default value is returned.
                Return CByte(Conv2Int(rows(0).Item("SSEC")))
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

#End Region


#Region "SubModules"

    Public Function getScripsData(ByVal seg As ExchSegment) As DataRow()
        Dim oRow() As DataRow = {}
        Try
            ' Applies the segment's filter from GetSegmentFilt to that segment's table. On failure
            ' the caller gets an empty array rather than Nothing.
            Return m_dt(seg).Select(GetSegmentFilt(seg))
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return oRow
    End Function

    Public Function GetMasterDT(ByVal seg As ExchSegment) As System.Data.DataTable
        Try
            ' The segment's numeric value is concatenated straight into the SQL. Nothing is
            ' returned on error.
            Dim sSQL As String = "SELECT * FROM ScripMaster WHERE Segment=" & Conv2Int(seg)
            Return oSQLiteDB.GetDataTable(sSQL)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return Nothing
    End Function

    Public Function IsAllwd2Trd(ByVal iToken As UInteger) As Boolean
        Try
            Dim sFilt As String = "scripcode=" + iToken.ToString
            Dim rows() As DataRow = m_dtMerged.Select(sFilt)
            If rows.Length > 0 Then
                ' The column value is converted implicitly to Boolean. A DBNull throws, gets
                ' logged, and the function returns False.
                Return rows(0).Item("Allwd2Trd")
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    Public Function GetDelvLoc(ByVal iToken As UInteger) As String
        Try
            Dim sFilt As String = "scripcode=" + iToken.ToString
            Dim rows() As DataRow = m_dtMerged.Select(sFilt)
            If rows.Length > 0 Then
                Return rows(0).Item("DelvLoc").ToString
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return String.Empty
    End Function

    Public Function IsInTenderPeriod(ByVal iToken As UInteger) As Boolean
        Try
            Dim sFilt As String = "scripcode=" + iToken.ToString
            Dim rows() As DataRow = m_dtMerged.Select(sFilt)
            Dim iDay As Integer = SecondsFrom1980(GetDate)
            If rows.Length > 0 Then
                ' The current date, passed through SecondsFrom1980, is compared with TenderStDt
                ' and TenderEnDt inclusively at both ends.
                Return (iDay >= Conv2Int(rows(0).Item("TenderStDt")) AndAlso iDay <= Conv2Int(rows(0).Item("TenderEnDt")))
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    Public Function GetDelvMech(ByVal iToken As UInteger) As eDelvMech
        Try
            Dim sFilt As String = "scripcode=" & iToken.ToString
            Dim rows() As DataRow = m_dtMerged.Select(sFilt)
            If rows.Length > 0 Then
                ' The Int16 value is widened implicitly to eDelvMech.
                Return Conv2Int16(rows(0).Item("DelvMech"))
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns the ScripCode in the segment table with the same Name and CPType and the smallest
    ''' Expiry later than this token's, or 0 if there is none. For example, if one name and type
    ''' have expiries 100, 200 and 300, the token at 100 yields the token at 200.
    ''' </summary>
    Public Function GetNextExpiryToken(ByVal Seg As ExchSegment, ByVal iToken As UInteger) As UInteger
        Dim retVal As UInteger = 0
        Try
            Dim cpType As String
            Dim scripName As String
            scripName = GetValue(iToken, "Name").ToString
            cpType = GetValue(iToken, "CPType").ToString
            ' Quotes are doubled for the DataTable filter syntax. Only later expiries are kept,
            ' and sorting by Expiry puts the next one first.
            Dim rows() As DataRow = m_dt(Seg).Select( _
                "Name ='" & scripName.Replace("'", "''") & _
                "' and CPType='" & cpType.Replace("'", "''") & _
                "' and ScripCode<>" & iToken & _
                " and Expiry>" & Conv2Int64(GetValue(iToken, "Expiry")), _
                "Expiry asc")
            If Not IsNothing(rows) AndAlso rows.Length > 0 Then
                ' Only the first row is used because the Select already sorted the rows by
                ' ascending Expiry.
                retVal = Conv2UInt(rows(0).Item("ScripCode"))
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try


        Return retVal

    End Function

#End Region

End Class

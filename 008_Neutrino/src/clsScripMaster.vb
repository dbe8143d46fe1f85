' Collects exchange scrip-master data per exchange segment and builds lookup caches from it for
' later reads. Download callbacks append record batches to one ArrayList per segment through the
' Add*2AL methods, and derivative summary records go into hashtables keyed by contract ID. When
' the SQLite library sits next to the executable, the constructor opens a SQLite store, and
' CreateHashTables queries it to fill shared caches of underlyings, sorted expiries and sorted
' strike prices. Most per-segment state lives in arrays of 18 slots indexed by the ExchSegment
' value, so a segment value outside 0 to 17 fails on access. Every method catches and logs its own
' exceptions instead of passing them on to the caller.
Imports ClassLibrary
Imports System.IO
Imports GalneVex.Custom
Imports GalneVex.Constants

Partial Public Class clsScripMaster
    Public Event ReqMasterFullDwnld As ReqMasterFullDwnldEventHandler
    Public Event ReadMasterDone As ReadMasterDoneEventHandler
    Public Event DownloadCompleted As DownloadCompletedEventHandler

    Private oSQLiteDB As clsSQLiteDB
    ''' <summary>
    ''' Set once in the constructor, and True only when System.Data.SQLite.dll exists in the startup
    ''' folder; oSQLiteDB is created only in that case.
    ''' </summary>
    Private m_bSQLite As Boolean

    ''' <summary>
    ''' Starts as an empty array and is resized to 18 tables in the constructor, one per segment.
    ''' </summary>
    Private m_dt(-1) As DataTable
    Private m_dtMerged As DataTable
    ''' <summary>
    ''' One ArrayList per segment; each element is a whole batch array as received, not a single
    ''' scrip record.
    ''' </summary>
    Private m_alMasters() As ArrayList
    ''' <summary>
    ''' Summary records keyed by ContractID for NSE F&amp;O, NSE currency and BSE F&amp;O, in that
    ''' order.
    ''' </summary>
    Private m_htFNOSumm, m_htCurrSumm, m_htBSEFOSumm As Hashtable
    Private m_sMasterFile As String = Application.StartupPath + "\ScripMaster.bin"

    ''' <summary>
    ''' Shared caches filled by CreateHashTables: underlyings keyed by segment, expiries keyed by
    ''' "segment_name_cptype", and strike prices keyed by "segment_name_cptype_ddMMMyy".
    ''' </summary>
    Private m_htUnderlyings As New Hashtable
    Private m_htUnderlyingsDX As New Hashtable
    Private m_htExpiries As New Hashtable
    Private m_htStrikePrices As New Hashtable

    Private m_aICEXUnderlyings(-1) As String
    Private m_aAllExpiries(-1) As String    'Expiries of futures and options of current month
    Private m_aNSEScrips(-1) As String
    Private m_aNSECurrScrips(-1) As String
    Private m_aBSEScrips(-1) As String

    Private m_aAllExpiriesDX(-1) As DevExpress.XtraEditors.Controls.ImageComboBoxItem    'Expiries of futures and options of current month
    Private m_aNSEScripsDX(-1) As DevExpress.XtraEditors.Controls.ImageComboBoxItem
    Private m_aNSECurrScripsDX(-1) As DevExpress.XtraEditors.Controls.ImageComboBoxItem
    Private m_aBSEScripsDX(-1) As DevExpress.XtraEditors.Controls.ImageComboBoxItem

    Private m_QueueAL2DT As New Queue

    ''' <summary>
    ''' Indexes 0 to 17 match the 18 ArrayList and DataTable slots sized in the constructor.
    ''' </summary>
    Private m_DwnldStatus(17) As eDwnldStatus

    ''' <summary>
    ''' Reads or writes the status slot for a segment; no range check is made, so a segment value
    ''' above 17 raises an index exception.
    ''' </summary>
    Public Property DwnldStatus(ByVal Segment As ExchSegment) As eDwnldStatus
        Get
            Return m_DwnldStatus(Segment)
        End Get
        Set(ByVal value As eDwnldStatus)
            m_DwnldStatus(Segment) = value
        End Set
    End Property

    Private m_bDwnldComp As Boolean
    Public Property DwnldComp() As Boolean
        Get
            Return m_bDwnldComp
        End Get
        Set(ByVal value As Boolean)
            m_bDwnldComp = value
        End Set
    End Property

    Private m_SpdCompTokens As DataTable
    Public Property SpdCompTokens() As DataTable
        Get
            Return m_SpdCompTokens
        End Get
        Set(ByVal value As DataTable)
            m_SpdCompTokens = value
        End Set
    End Property

    Private m_bMastersRead As Boolean
    ''' <summary>
    ''' Only read here; nothing in this class sets m_bMastersRead.
    ''' </summary>
    Public ReadOnly Property MastersRead() As Boolean
        Get
            Return m_bMastersRead
        End Get
    End Property

    Private m_InProcess As Boolean = False

    ''' <summary>
    ''' Allocates the per-segment containers before anything else, so the Add methods can index them
    ''' directly; the SQLite steps run only when the library file is present.
    ''' </summary>
    Public Sub New()
        Try
            ' ReDim with an upper bound of 17 gives 18 ArrayLists, matching m_dt and
            ' m_DwnldStatus.
            ReDim m_alMasters(17)
            For i As Integer = 0 To m_alMasters.Length - 1
                m_alMasters(i) = New ArrayList
            Next
            ReDim m_dt(17)
            m_htFNOSumm = New Hashtable
            m_htCurrSumm = New Hashtable
            m_htBSEFOSumm = New Hashtable

            CreateMasterDT()
            m_bSQLite = File.Exists(Application.StartupPath + "\System.Data.SQLite.dll")
            If m_bSQLite Then
                '----- SQLite ----- 
                oSQLiteDB = New clsSQLiteDB("ScripMaster.db", "")
                ' The table is created before RemoveOldExpiries runs against it.
                CreateScripMasterTable()
                RemoveOldExpiries()
            End If

        Catch ex As Exception
            ' Any failure here is logged and construction still completes, so some containers may
            ' be left unset.
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Empties the batch list of one segment, and also its summary table when the segment is one of
    ''' the three that keep summaries; other segments clear only their list.
    ''' </summary>
    Public Sub ClearMasterAL(ByVal Segment As ExchSegment)
        Try
            m_alMasters(Segment).Clear()

            If Segment = ExchSegment.NSEFO Then
                m_htFNOSumm.Clear()
            ElseIf Segment = ExchSegment.NSECurr Then
                m_htCurrSumm.Clear()
            ElseIf Segment = ExchSegment.BSEFO Then
                m_htBSEFOSumm.Clear()
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the caches for one segment from the SQLite ScripMaster table in three queries:
    ''' distinct names, distinct expiries per name and option type, and distinct strikes per name,
    ''' option type and expiry date. Keys found now overwrite older entries; keys from earlier runs
    ''' that no longer appear stay in the caches. It uses oSQLiteDB without checking m_bSQLite.
    ''' </summary>
    Private Sub CreateHashTables(ByVal Segment As ExchSegment)
        Try
            Dim strSQL As String = "SELECT DISTINCT Name FROM ScripMaster WHERE Segment=" & Conv2Int(Segment)
            Dim dtName As DataTable = oSQLiteDB.GetDataTable(strSQL)
            Dim drs() As DataRow
            If Not dtName Is Nothing AndAlso dtName.Rows.Count > 0 Then
                ' The filter "1=1" matches every row, which turns the whole table into a DataRow
                ' array.
                drs = dtName.Select("1=1")
                If m_htUnderlyings.Contains(Segment) Then
                    m_htUnderlyings(Segment) = Array.ConvertAll(drs, AddressOf DR2Underlying)
                Else
                    m_htUnderlyings.Add(Segment, Array.ConvertAll(drs, AddressOf DR2Underlying))
                End If
            End If

            Dim htExpiry As New Hashtable
            Dim htStrikePrice As New Hashtable
            strSQL = "SELECT DISTINCT Segment, Name, CPType, Expiry FROM ScripMaster WHERE Segment=" & Conv2Int(Segment)
            Dim dtExpiry As DataTable = oSQLiteDB.GetDataTable(strSQL)
            If Not dtExpiry Is Nothing AndAlso dtExpiry.Rows.Count > 0 Then
                For Each dr As DataRow In dtExpiry.Rows
                    ' The key joins segment number, name and the mapped option type; for example
                    ' segment 2, name NIFTY and a mapped type X give "2_NIFTY_X".
                    Dim sName As String = String.Format("{0}_{1}_{2}", Conv2Int(Segment), Conv2Str(dr("Name")), _
                                                        InstType2CPTypeNew(Conv2Str(dr("CPType"))))
                    Dim iExpiry As Integer = Conv2Int(dr("expiry"))
                    If htExpiry.Contains(sName) Then
                        'Underlying and call/put type exists. Check for the expiry.
                        Dim aExpiries() As Integer = htExpiry(sName)
                        ' The query is DISTINCT on the raw CPType, but two raw types can map to
                        ' the same key, so the same expiry may come twice; IndexOf keeps each
                        ' value once.
                        If Array.IndexOf(aExpiries, iExpiry) = -1 Then
                            ' Grows the array by one slot and writes the new expiry there, so rows
                            ' with expiries 300, 100, 300 for one key leave {300, 100}.
                            ReDim Preserve aExpiries(aExpiries.Length)
                            aExpiries(aExpiries.Length - 1) = iExpiry
                            htExpiry(sName) = aExpiries      'Update the expiry array with new expiry
                        End If
                    Else    'No underlying and call/put type
                        Dim aExpiries() As Integer = {iExpiry}
                        htExpiry.Add(sName, aExpiries)
                    End If
                Next

            End If

            strSQL = "SELECT DISTINCT Segment, Name, CPType, Expiry, StrikePrice FROM ScripMaster WHERE Segment=" & Conv2Int(Segment)
            Dim dtStrikePrice As DataTable = oSQLiteDB.GetDataTable(strSQL)
            If Not dtStrikePrice Is Nothing AndAlso dtStrikePrice.Rows.Count > 0 Then
                For Each dr As DataRow In dtStrikePrice.Rows
                    ' The expiry seconds are turned into a date and formatted as day, three-letter
                    ' month and two-digit year, so two expiry values on the same calendar day
                    ' share one key and their strikes merge.
                    Dim sNameExpiry As String = String.Format("{0}_{1}_{2}", Conv2Int(Segment), Conv2Str(dr("Name")), _
                                                        InstType2CPTypeNew(Conv2Str(dr("CPType")))), _
                        dt As Date = SecondsFrom1980ToDt(Conv2Int(dr("expiry"))), _
                        sExpiry As String = dt.ToString("ddMMMyy"), sNewNameExpiry As String = String.Format("{0}_{1}", sNameExpiry, sExpiry)
                    Dim sngStrikePrice As Single = Conv2Sng(dr("strikeprice"))

                    If htStrikePrice.Contains(sNewNameExpiry) Then
                        'Underlying and call/put type and expiry exists. Check for the strike price.
                        Dim aStrikePrices() As Single = htStrikePrice(sNewNameExpiry)
                        If Array.IndexOf(aStrikePrices, sngStrikePrice) = -1 Then
                            ReDim Preserve aStrikePrices(aStrikePrices.Length)
                            aStrikePrices(aStrikePrices.Length - 1) = sngStrikePrice
                            htStrikePrice(sNewNameExpiry) = aStrikePrices      'Update the array with new strike price
                        End If
                    Else    'No underlying, call/put type and expiry
                        Dim aStrikePrices() As Single = {sngStrikePrice}
                        htStrikePrice.Add(sNewNameExpiry, aStrikePrices)
                    End If
                Next

            End If

            ' Hashtable.Clone is shallow, so the sorted arrays are the same objects still held in
            ' htExpiry.
            Dim htExpiryTmp As Hashtable = htExpiry.Clone
            For Each de As DictionaryEntry In htExpiryTmp
                Dim iExpiries() As Integer = de.Value
                ' Sorts in ascending numeric order before converting to text, so {300, 100}
                ' becomes {100, 300} and the strings keep date order instead of text order.
                Array.Sort(iExpiries)
                Dim aExpiries As String() = Array.ConvertAll(iExpiries, AddressOf Int2Expiry)
                If m_htExpiries.ContainsKey(de.Key) Then
                    m_htExpiries(de.Key) = aExpiries
                Else
                    m_htExpiries.Add(de.Key, aExpiries)
                End If
            Next

            ' Strikes are sorted in ascending order, so a lookup returns them ready for display,
            ' for example {200.5, 150} becomes {150, 200.5}.
            Dim htStrikePriceTmp As Hashtable = htStrikePrice.Clone
            For Each de As DictionaryEntry In htStrikePriceTmp
                Dim aStrikePrices() As Single = de.Value
                Array.Sort(aStrikePrices)
                If m_htStrikePrices.ContainsKey(de.Key) Then
                    m_htStrikePrices(de.Key) = aStrikePrices
                Else
                    m_htStrikePrices.Add(de.Key, aStrikePrices)
                End If
            Next

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Builds the same three caches in a single pass over the in-memory DataTable of the segment
    ''' instead of querying SQLite, and converts expiries with secs2dt rather than
    ''' SecondsFrom1980ToDt.
    ''' </summary>
    Private Sub CreateHashTables_old(ByVal Segment As ExchSegment)
        Try
            ' Gets the underlying names of the segment through GetFilteredData, asking for the
            ' name column only.
            Dim drs() As DataRow = GetFilteredData(Segment, String.Empty, True, New String() {"name"}, False)
            If m_htUnderlyings.Contains(Segment) Then
                m_htUnderlyings(Segment) = Array.ConvertAll(drs, AddressOf DR2Underlying)
            Else
                m_htUnderlyings.Add(Segment, Array.ConvertAll(drs, AddressOf DR2Underlying))
            End If


            Dim htExpiry As New Hashtable
            Dim htStrikePrice As New Hashtable
            For Each dr As DataRow In m_dt(Segment).Rows
                Dim sName As String = String.Format("{0}_{1}_{2}", Conv2Int(Segment), Conv2Str(dr("Name")), _
                                                    InstType2CPTypeNew(Conv2Str(dr("CPType")))), _
                    iExpiry As Integer = Conv2Int(dr("expiry"))
                If htExpiry.Contains(sName) Then
                    'Underlying and call/put type exists. Check for the expiry.
                    Dim aExpiries() As Integer = htExpiry(sName)
                    If Array.IndexOf(aExpiries, iExpiry) = -1 Then
                        ReDim Preserve aExpiries(aExpiries.Length)
                        aExpiries(aExpiries.Length - 1) = iExpiry
                        htExpiry(sName) = aExpiries      'Update the expiry array with new expiry
                    End If
                Else    'No underlying and call/put type
                    Dim aExpiries() As Integer = {iExpiry}
                    htExpiry.Add(sName, aExpiries)
                End If

                sName = String.Format("{0}_{1}_{2}", Conv2Int(Segment), Conv2Str(dr("Name")), _
                                                    InstType2CPTypeNew(Conv2Str(dr("CPType"))))
                ' Reuses the expiry value read for the expiry cache, so both caches for a row rest
                ' on the same number.
                Dim dt As Date = secs2dt(iExpiry), _
                    sExpiry As String = dt.ToString("ddMMMyy"), sNameExpiry As String = String.Format("{0}_{1}", sName, sExpiry)
                Dim sngStrikePrice As Single = Conv2Sng(dr("strikeprice"))

                If htStrikePrice.Contains(sNameExpiry) Then
                    'Underlying and call/put type and expiry exists. Check for the strike price.
                    Dim aStrikePrices() As Single = htStrikePrice(sNameExpiry)
                    If Array.IndexOf(aStrikePrices, sngStrikePrice) = -1 Then
                        ReDim Preserve aStrikePrices(aStrikePrices.Length)
                        aStrikePrices(aStrikePrices.Length - 1) = sngStrikePrice
                        htStrikePrice(sNameExpiry) = aStrikePrices      'Update the array with new strike price
                    End If
                Else    'No underlying, call/put type and expiry
                    Dim aStrikePrices() As Single = {sngStrikePrice}
                    htStrikePrice.Add(sNameExpiry, aStrikePrices)
                End If
            Next

            Dim htExpiryTmp As Hashtable = htExpiry.Clone
            For Each de As DictionaryEntry In htExpiryTmp
                Dim iExpiries() As Integer = de.Value
                Array.Sort(iExpiries)
                Dim aExpiries As String() = Array.ConvertAll(iExpiries, AddressOf Int2Expiry)
                If m_htExpiries.ContainsKey(de.Key) Then
                    m_htExpiries(de.Key) = aExpiries
                Else
                    m_htExpiries.Add(de.Key, aExpiries)
                End If
            Next

            Dim htStrikePriceTmp As Hashtable = htStrikePrice.Clone
            For Each de As DictionaryEntry In htStrikePriceTmp
                Dim aStrikePrices() As Single = de.Value
                Array.Sort(aStrikePrices)
                If m_htStrikePrices.ContainsKey(de.Key) Then
                    m_htStrikePrices(de.Key) = aStrikePrices
                Else
                    m_htStrikePrices.Add(de.Key, aStrikePrices)
                End If
            Next

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Adds the whole array as one element of the segment list, so ALCount rises by one per call
    ''' whatever the array length.
    ''' </summary>
    Public Sub AddCashScrips2AL(ByVal stScripDet() As MasterDnldScripDetails, ByVal Segment As ExchSegment)
        Try
            m_alMasters(Segment).Add(stScripDet)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    Public Sub AddFNOSumm2HT(ByVal stFNOSumm() As FNOMasterSummArray)
        Try
            For Each FNOSumm As FNOMasterSummArray In stFNOSumm
                ' Skips contract ID 0 and IDs already stored, so the first summary seen for a
                ' contract is kept and later duplicates are dropped.
                If FNOSumm.ContractID = 0 OrElse m_htFNOSumm.Contains(FNOSumm.ContractID) Then Continue For
                m_htFNOSumm.Add(FNOSumm.ContractID, FNOSumm)
            Next
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    Public Sub AddFNOScrips2AL(ByVal stFNOScripDetArray() As FNOMasterDetArray)
        Try
            ' The segment is fixed to NSE F&O here; AddCurrScrips2AL and AddBSEFOScrips2AL do the
            ' same for their own segments.
            m_alMasters(ExchSegment.NSEFO).Add((stFNOScripDetArray))
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    Public Sub AddCurrSumm2HT(ByVal stFNOSumm() As FNOMasterSummArray)
        Try
            For Each FNOSumm As FNOMasterSummArray In stFNOSumm
                ' Uses the same skip rule as AddFNOSumm2HT, applied to the currency summary table.
                If FNOSumm.ContractID = 0 OrElse m_htCurrSumm.Contains(FNOSumm.ContractID) Then Continue For
                m_htCurrSumm.Add(FNOSumm.ContractID, FNOSumm)
            Next
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    Public Sub AddBSEFOSumm2HT(ByVal stFNOSumm() As FNOMasterSummArray)
        Try
            For Each FNOSumm As FNOMasterSummArray In stFNOSumm
                ' Uses the same skip rule as AddFNOSumm2HT, applied to the BSE F&O summary table.
                If FNOSumm.ContractID = 0 OrElse m_htBSEFOSumm.Contains(FNOSumm.ContractID) Then Continue For
                m_htBSEFOSumm.Add(FNOSumm.ContractID, FNOSumm)
            Next
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    Public Sub AddCurrScrips2AL(ByVal stFNOScripDetArray() As FNOMasterDetArray)
        Try
            m_alMasters(ExchSegment.NSECurr).Add((stFNOScripDetArray))
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    Public Sub AddBSEFOScrips2AL(ByVal stFNOScripDetArray() As FNOMasterDetArray)
        Try
            m_alMasters(ExchSegment.BSEFO).Add((stFNOScripDetArray))
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Takes the segment from the caller, so any segment slot from 0 to 17 can receive these
    ''' batches.
    ''' </summary>
    Public Sub AddICEX2AL(ByVal Seg As ExchSegment, ByVal stICEXDet() As CommMasterDnldArray)
        Try
            m_alMasters(Seg).Add((stICEXDet))
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Has the same effect as AddICEX2AL, with the segment passed as the second argument instead of
    ''' the first.
    ''' </summary>
    Public Sub AddData2AL(ByVal stICEXDet() As CommMasterDnldArray, ByVal segment As ExchSegment)
        Try
            m_alMasters(segment).Add((stICEXDet))
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Default indexed property, so instance(segment) returns the number of batches held for that
    ''' segment, not the number of scrips.
    ''' </summary>
    Default Public ReadOnly Property ALCount(ByVal Segment As ExchSegment) As Integer
        Get
            Return m_alMasters(Segment).Count
        End Get
    End Property
End Class

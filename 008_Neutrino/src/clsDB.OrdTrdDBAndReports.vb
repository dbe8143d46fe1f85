' Persists the in-memory order book, trade book, net position table and FIFO stack hashtable to
' per-user, per-business-date binary files, and reads them back. StartTimer must run before
' MilliSecondDiff is set, since the setter uses the timer it creates. Each timer tick calls
' Write2File, which rewrites a table's file only when its row count has grown past the count last
' written or read. The Read methods set that baseline, so calling them at startup keeps
' already-loaded rows from being written again straight away. clsReports holds one DataTable
' shared with its base message class and chooses either a SQLite store or a dat file path; its
' CreateMsgStr overrides pass straight to the base.
Imports System.Data.SqlClient
Imports ClassLibrary
Imports ClassLibrary.mdlCommon
Imports System.Data
Imports System.IO
Imports Neutrino.mdlCommon1
Imports Excel = Microsoft.Office.Interop.Excel
Imports System.Threading
Imports System.Timers

Public Class clsOrdTrdDB
    Private m_sUserID As String
    ''' <summary>
    ''' Row counts last saved or loaded. A table is written only when its current count exceeds
    ''' this, so edits that add no rows are not written.
    ''' </summary>
    Private m_iOldCountOrd As Int32 = 0
    Private m_iOldCountTrd As Int32 = 0
    Private m_timer As Timers.Timer
    Private m_Counter As Int32 = 0
    Private m_sOrdFile, m_sTrdFile As String
    Private m_sNPFile As String
    Private m_sNPHTFile As String
    ''' <summary>
    ''' Timer interval in milliseconds; the default of 30000 gives a 30-second cycle.
    ''' </summary>
    Private m_iMilliSecondDiff As Int32 = 30000
    Public Property MilliSecondDiff() As Int32
        Get
            Return m_iMilliSecondDiff
        End Get
        Set(ByVal iVal As Int32)
            m_iMilliSecondDiff = iVal
            ' The setter uses m_timer, so it needs a timer already created by StartTimer.
            m_timer.Enabled = False
            m_timer.Interval = m_iMilliSecondDiff
            m_timer.Enabled = True
        End Set
    End Property

    Public Sub New(ByVal sUserID As String)
        Try
            m_sUserID = sUserID
            ' Every file name carries the business date from GetBkDate as yyMMdd, so one user's
            ' files for a day share a folder and date suffix.
            m_sOrdFile = Application.StartupPath & "\" & sUserID & "\Orders" & GetBkDate.ToString("yyMMdd") & ".bin"
            m_sTrdFile = Application.StartupPath & "\" & sUserID & "\Trades" & GetBkDate.ToString("yyMMdd") & ".bin"
            m_sNPFile = Application.StartupPath & "\" & sUserID & "\NetPosn" & GetBkDate.ToString("yyMMdd") & ".bin"
            m_sNPHTFile = Application.StartupPath & "\" & sUserID & "\FIFOStack" & GetBkDate.ToString("yyMMdd") & ".bin"
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub StartTimer()
        Try
            ' A Timers.Timer raises Elapsed on a thread-pool thread, so Write2File runs away from
            ' the UI thread.
            m_timer = New Timers.Timer
            m_timer.Interval = m_iMilliSecondDiff '30 seconds
            AddHandler m_timer.Elapsed, AddressOf TriggerWrite2File
            m_timer.Enabled = True
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Function GetBkDate() As Date
        Try
            ' Shifting back six hours makes a clock time of 05:00 count toward the previous day's
            ' files, while 07:00 uses the current day's. On an exception the function returns the
            ' default Date.
            Return DateAdd(DateInterval.Hour, -6, GetDate())
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    Private Sub TriggerWrite2File(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs)
        Try
            'writes table obj into file
            m_timer.Enabled = False
            Write2File()
            m_timer.Enabled = True
        Catch ex As Exception
            ErrorLog(ex)
            m_timer.Enabled = True
        End Try

    End Sub

    Public Sub Write2File()
        Try
            ' Works on the dtCopy snapshots rather than the live books.
            Dim dtOrd As DataTable = g_objOrderBook.dtCopy
            If m_iOldCountOrd < dtOrd.Rows.Count Then
                m_iOldCountOrd = dtOrd.Rows.Count
                SaveDT2File(dtOrd, m_sOrdFile)
            End If

            Dim dtTrd As DataTable = g_objTradeBook.dtCopy
            If m_iOldCountTrd < dtTrd.Rows.Count Then
                ' The count is recorded before saving, so if the save fails the same rows are not
                ' retried until more arrive.
                m_iOldCountTrd = dtTrd.Rows.Count
                SaveDT2File(dtTrd, m_sTrdFile)

                ' Net position and the FIFO stack are saved only when the trade count grows.
                Dim dtNP As DataTable = g_objNetPosn.dtCopy
                SaveDT2File(dtNP, m_sNPFile)

                Dim ht As Hashtable = g_objNetPosn.FIFOStack
                SaveHT2File(ht, m_sNPHTFile)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub SaveDT2File(ByVal dt As DataTable, ByVal m_sFile As String)
        Dim bytData As Byte()
        Dim fs As FileStream
        Try
            ' The current file is copied to a "_1" backup, so a failed write can be rolled back.
            If IO.File.Exists(m_sFile) Then IO.File.Copy(m_sFile, m_sFile & "_1")

            Dim objCompDecomp As New clsCompDecomp
            bytData = objCompDecomp.CompressDataTable(dt) 'convert datatable into bytes
            Dim sFolder As String = ""
            sFolder = Mid(m_sFile, 1, m_sFile.LastIndexOf("\"))
            If IO.Directory.Exists(sFolder) = False Then IO.Directory.CreateDirectory(sFolder)

            ' FileMode.Create truncates any existing file before the compressed bytes are written.
            fs = New FileStream(m_sFile, IO.FileMode.Create) 'open file in write mode
            fs.Write(bytData, 0, bytData.Length) 'write byte array to file
            fs.Close()
        Catch ex As Exception
            If fs IsNot Nothing Then
                Try
                    fs.Close()
                Catch
                End Try
            End If
            ' On failure the backup overwrites the partly written file.
            If IO.File.Exists(m_sFile & "_1") Then IO.File.Copy(m_sFile & "_1", m_sFile, True)
            ErrorLog(ex)
        Finally
            ' The backup is removed on success and on failure; File.Delete does not throw when the
            ' file is absent.
            IO.File.Delete(m_sFile & "_1")
        End Try

    End Sub

    Public Sub SaveHT2File(ByVal ht As Hashtable, ByVal m_sFile As String)
        Try
            If IO.File.Exists(m_sFile) Then IO.File.Copy(m_sFile, m_sFile & "_1")

            ' The hashtable is wrapped in a one-item list to use clsFileIO's list save;
            ' ReadFIFOStack accepts only a list of exactly one item.
            Dim arrl As New ArrayList
            arrl.Add(ht)
            Dim sFolder As String = ""
            sFolder = Mid(m_sFile, 1, m_sFile.LastIndexOf("\"))
            If IO.Directory.Exists(sFolder) = False Then IO.Directory.CreateDirectory(sFolder)

            Dim objFileIO As New clsFileIO
            objFileIO.SaveArrList2File(arrl, m_sFile) 'saving net position hashtable
        Catch ex As Exception
            If IO.File.Exists(m_sFile & "_1") Then IO.File.Copy(m_sFile & "_1", m_sFile, True)
            ErrorLog(ex)
        Finally
            IO.File.Delete(m_sFile & "_1")
        End Try
    End Sub

    Public Function ReadOrdersFromFile() As DataTable
        Try
            Dim dt As DataTable = ReadFromFile(m_sOrdFile)
            If Not IsNothing(dt) Then
                ' Loading sets the write baseline, so Write2File skips this table until a row
                ' beyond the loaded count appears.
                m_iOldCountOrd = dt.Rows.Count
                If dt.Columns.Count > 0 Then Return dt
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return Nothing
    End Function

    Public Function ReadTradesFromFile() As DataTable
        Try
            Dim dt As DataTable = ReadFromFile(m_sTrdFile)
            If Not IsNothing(dt) Then
                m_iOldCountTrd = dt.Rows.Count
                If dt.Columns.Count > 0 Then Return dt
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return Nothing
    End Function

    Public Function ReadNPFromFile() As DataTable
        Try
            ' No count baseline is kept here, because this file is written together with the
            ' trades.
            Return ReadFromFile(m_sNPFile)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return Nothing
    End Function

    Public Function ReadFIFOStack() As Hashtable
        ' An empty Hashtable is returned when the file is missing, unreadable or holds other than
        ' one item, so callers never get Nothing.
        Dim ht As New Hashtable
        Try
            If IO.File.Exists(m_sNPHTFile) Then
                Dim arrl As New ArrayList
                Dim objFileIO As New clsFileIO
                objFileIO.ReadFile2ArrList(m_sNPHTFile, arrl) 'reading net position hashtable
                If Not arrl Is Nothing AndAlso arrl.Count = 1 Then
                    ht = arrl.Item(0) 'just one hashtable is saved
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try

        Return ht
    End Function

    Public Function ReadFromFile(ByVal m_sFile As String) As DataTable
        Try
            If IO.File.Exists(m_sFile) Then
                Dim fs As New FileStream(m_sFile, FileMode.Open, FileAccess.Read)
                ' VB array bounds are inclusive, so an upper bound of Length - 1 holds exactly
                ' Length bytes, read with a single Read call.
                Dim bytData(Conv2Int(fs.Length - 1)) As Byte
                fs.Read(bytData, 0, bytData.Length)
                fs.Close()

                Dim objCompDecomp As New clsCompDecomp
                Dim dt As DataTable = objCompDecomp.DecompressDataSet(bytData)

                ' A decompressed table with no columns counts as absent and yields Nothing, the
                ' same as a missing file.
                If Not dt Is Nothing AndAlso dt.Columns.Count > 0 Then Return dt
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try

        Return Nothing
    End Function
End Class

Public Class clsReports : Inherits clsMsgs

    Private m_dt As DataTable
    ''' <summary>
    ''' Shadows the base dt; the setter also assigns the base property, so this class and clsMsgs
    ''' share one table.
    ''' </summary>
    Public Shadows Property dt() As Data.DataTable
        Get
            Return m_dt
        End Get
        Set(ByVal dt As Data.DataTable)
            m_dt = dt
            MyBase.dt = m_dt
        End Set
    End Property

    Private m_bPopulating As Boolean = False
    Public Property Populating() As Boolean
        Get
            Return m_bPopulating
        End Get
        Set(ByVal bPopulating As Boolean)
            m_bPopulating = bPopulating
        End Set
    End Property

    Private m_Purge As Boolean
    Public Property Purge() As Boolean
        Get
            Return m_Purge
        End Get
        Set(ByVal bPurge As Boolean)
            m_Purge = bPurge
        End Set
    End Property

    Private oSQLite As clsSQLiteDB
    Private m_sFile As String
    Public ReadOnly Property SQLite() As clsSQLiteDB
        Get
            Return oSQLite
        End Get
    End Property

    Public Sub New(ByVal sUserID As String, ByVal sDatFile As String)
        Try
            ' An empty user ID leaves both oSQLite and m_sFile unset.
            If sUserID = String.Empty Then Exit Sub
            If gblVar.SQLite Then
                ' Uses GetDate directly, not the six-hour business-date shift that clsOrdTrdDB
                ' applies, for the date folder of Books.db.
                oSQLite = New clsSQLiteDB("Books.db", sUserID & "\" & GetDate.ToString("yyMMdd"))
            Else
                ' Without SQLite, only the dat file path is stored here; nothing is opened or
                ' read.
                m_sFile = Application.StartupPath & "\" & sUserID & "\" & sDatFile
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' These overrides add nothing; each passes its arguments to the clsMsgs implementation
    ''' unchanged.
    ''' </summary>
    Public Overrides Function CreateMsgStr(ByVal stRecd As GalneVex.Custom.OrderConf, ByVal MsgCd As GalneVex.Custom.MessageCodes, ByVal TIF As GalneVex.Custom.eTimeInForce, ByVal dr As System.Data.DataRow) As String
        Return MyBase.CreateMsgStr(stRecd, MsgCd, TIF, dr)
    End Function

    Public Overrides Function CreateMsgStr(ByVal stRecd As GalneVex.Custom.ExchConf, ByVal MsgCd As GalneVex.Custom.MessageCodes, ByVal TIF As GalneVex.Custom.eTimeInForce, ByVal dr As System.Data.DataRow, Optional ByVal bIOC As Boolean = False) As String
        Return MyBase.CreateMsgStr(stRecd, MsgCd, TIF, dr, bIOC)
    End Function

    Public Overrides Function CreateMsgStr(ByVal stRecd As GalneVex.Custom.MkttoLimit, ByVal MsgCd As GalneVex.Custom.MessageCodes, ByVal dr As System.Data.DataRow) As String
        Return MyBase.CreateMsgStr(stRecd, MsgCd, dr)
    End Function

    Public Overrides Function CreateMsgStr(ByVal stRecd As GalneVex.Custom.TradeConf, ByVal MsgCd As GalneVex.Custom.MessageCodes, ByVal dr As System.Data.DataRow) As String
        Return MyBase.CreateMsgStr(stRecd, MsgCd, dr)
    End Function
End Class

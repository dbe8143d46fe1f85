Option Explicit On

Imports System.Text
Imports System.Data.SQLite
Imports ClassLibrary

''' <summary>
''' Wraps a SQLite database file behind string-based helpers that each open their own short-lived
''' connection, run one statement or one transaction, and close it again. Callers use two styles:
''' overloads taking Dictionary(Of String, String) build literal SQL with escaped, quoted values,
''' while overloads taking Dictionary(Of String, Object) bind values as command parameters inside a
''' transaction. The bulk methods keep state between calls: Prepare* methods append to private
''' queues, and the matching BulkQuery, BulkInsert or BulkUpsert call runs the whole queue in one
''' transaction. A queue is reset only after its batch succeeds, so it must be prepared before it is
''' flushed. Table names and WHERE clauses are always inserted into the SQL text exactly as given.
''' </summary>
Public Class clsSQLiteDB
	Private m_DBConn As String
    Private m_lstBulkQry As New List(Of String)
    Private m_lstBulkInsert As New List(Of Dictionary(Of String, Object))
    Private m_lstBulkUpsert As New List(Of UpsertQry)
    Private m_Cmd As SQLiteCommand
	
	Public Sub New(ByVal sDBFile As String, Optional ByVal sSubFolder As String = "")
		Dim strPath As String

		' Adds a trailing backslash to a non-empty subfolder, so "data" becomes "data\" and the
		' folder path is StartupPath\data\.
		If sSubFolder = String.Empty OrElse sSubFolder.EndsWith("\") Then
		Else
			sSubFolder &= "\"
		End If

		strPath = Application.StartupPath & "\" & sSubFolder
		If Not System.IO.Directory.Exists(strPath) Then
			Call System.IO.Directory.CreateDirectory(strPath)
		End If
		' A file name with no backslash is placed in the startup folder or subfolder, while any
		' name containing a backslash is used as a full path unchanged.
		If Not sDBFile.Contains("\") Then sDBFile = strPath & sDBFile

		m_DBConn = "Data Source=" & sDBFile
		' Creates an empty database file when it is missing, so later connections find it on disk.
		CreateDB(sDBFile)
	End Sub
	
	''' <summary>
	''' Builds the connection string from key/value pairs; unlike the other constructor, this one
	''' never creates the file.
	''' </summary>
	Public Sub New(ByVal ConnOpts As Dictionary(Of String, String))
        Dim SB As New Text.StringBuilder
		Dim sSrt As String

		For Each KVP As KeyValuePair(Of String, String) In ConnOpts
			SB.Append(KVP.Key).Append("=").Append(KVP.Value.ToString).Append("; ")
		Next
        ' Each pair is written as "key=value; ", so Trim removes the last space and Substring
        ' removes the final semicolon; {"Data Source":"a.db","Version":"3"} gives "Data
        ' Source=a.db; Version=3". An empty dictionary gives an empty string, and Substring with
        ' length -1 then throws.
        sSrt = SB.ToString.Trim
        m_DBConn = sSrt.Substring(0, sSrt.Length - 1)
	End Sub

	Public Function CreateDB(ByVal sDBFile As String) As Boolean
		Try
			If Not System.IO.File.Exists(sDBFile) Then
				SQLite.SQLiteConnection.CreateFile(sDBFile)
			End If
			Return True
		Catch ex As Exception
			Throw New Exception(ex.Message, ex.InnerException)
		End Try
	End Function

	Public Function TableExists(ByVal sTblNm As String) As Boolean
		Dim sSQL, sRes As String

		Try
			' Looks the name up in SQLITE_MASTER with single quotes doubled; no matching row gives
			' no scalar result.
			sSQL = "SELECT Name FROM SQLITE_MASTER WHERE Type='table' and Name='" & Replace(sTblNm, "'", "''") & "';"
			sRes = Conv2Str(ExecuteScalar(sSQL))

			Return sRes <> String.Empty
		Catch ex As Exception
			Throw New Exception(ex.Message, ex.InnerException)
		End Try
	End Function
	
	Public Function CreateTable(ByVal sSQL As String) As Boolean
	
	End Function

    ''' <summary>
    ''' The reader is loaded fully into the DataTable, so the rows are still available after the
    ''' connection is closed.
    ''' </summary>
    Public Function GetDataTable(ByVal sSQL As String) As DataTable
        Dim DT As New DataTable
        Dim Cmd As SQLite.SQLiteCommand
        Dim RdrObj As SQLite.SQLiteDataReader

		Try
			Using Conn As New System.Data.SQLite.SQLiteConnection(m_DBConn)
			Conn.Open()
			Cmd = New SQLiteCommand(Conn)
			Cmd.CommandText = sSQL
			RdrObj = Cmd.ExecuteReader
			Using RdrObj
			DT.Load(RdrObj)
			RdrObj.Close()
			End Using

			Conn.Close()
			End Using
		Catch ex As Exception
			Throw New Exception(ex.Message, ex.InnerException)
		End Try
        Return DT
    End Function
    ''' <summary>
    ''' Returns the number of rows affected; -1 is returned only if the statement never ran.
    ''' </summary>
    Public Function ExecuteNonQuery(ByVal sSQL As String) As Integer
        Dim n As Integer = -1

        Try
            Using conn As New SQLiteConnection(m_DBConn)
                conn.Open()

                Using c As New SQLiteCommand(conn)
                    c.CommandText = sSQL
                    n = c.ExecuteNonQuery()
                End Using
            End Using
        Catch ex As Exception
            Throw New Exception(ex.Message, ex.InnerException)
        End Try
        Return n
    End Function

    Public Function ExecuteNonQueryInsert(ByVal sTblName As String, ByVal data As Dictionary(Of String, Object), ByVal cmd As SQLiteCommand) As Integer
        Dim n As Integer = -1
        Dim sbFlds, sbVals As New StringBuilder
        Dim sFlds, sVals, sSQL, sKey, sPrm As String

        Try
            If data.Count >= 1 Then
                For Each KVP As KeyValuePair(Of String, Object) In data
                    sKey = KVP.Key
                    sbFlds.Append(String.Format("[{0}],", sKey))
                    sPrm = "@v" & sKey.Replace(" ", "")
                    sbVals.Append(String.Format("{0},", sPrm))
                    cmd.Parameters.AddWithValue(sPrm, KVP.Value)
                Next

                sFlds = sbFlds.ToString.Trim
                sVals = sbVals.ToString.Trim
                sFlds = sFlds.Substring(0, sFlds.Length - 1)
                sVals = sVals.Substring(0, sVals.Length - 1)
                ' INSERT OR REPLACE replaces any existing row that conflicts on a unique key or
                ' primary key instead of failing.
                sSQL = String.Format("INSERT OR REPLACE INTO {0}({1}) VALUES ({2})", sTblName, sFlds, sVals)
                cmd.CommandText = sSQL
                n = cmd.ExecuteNonQuery()
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message, ex.InnerException)
        End Try
        Return n
    End Function
    Public Function ExecuteNonQueryUpdate(ByVal sTblName As String, ByVal data As Dictionary(Of String, Object), ByVal sWhrCl As String, ByVal cmd As SQLiteCommand) As Integer
        Dim n As Integer = -1
        Dim sb As New StringBuilder
        Dim sfls, sPrm As String

        Try
            If data.Count >= 1 Then
                For Each KVP As KeyValuePair(Of String, Object) In data
                    sPrm = "@v" & KVP.Key.Replace(" ", "")
                    sb.Append(String.Format("[{0}]={1},", KVP.Key, sPrm))
                    cmd.Parameters.AddWithValue(sPrm, KVP.Value)
                Next

                sfls = sb.ToString.Trim
                sfls = sfls.Substring(0, sfls.Length - 1)

                cmd.CommandText = "UPDATE " & sTblName & " SET " & sfls & " WHERE " & sWhrCl
                n = cmd.ExecuteNonQuery()
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message, ex.InnerException)
        End Try
        Return n
    End Function

    ''' <summary>
    ''' Returns the first column of the first row, or Nothing when the query returns no rows.
    ''' </summary>
    Public Function ExecuteScalar(ByVal sSQL As String) As Object
        Dim vRes As Object
        Dim conn As SQLiteConnection
        Dim cmd As SQLiteCommand

        Try
            conn = New SQLiteConnection(m_DBConn)
            conn.Open()
            cmd = New SQLiteCommand(conn)
            cmd.CommandText = sSQL
            vRes = cmd.ExecuteScalar()
            conn.Close()
        Catch ex As Exception
            Throw New Exception(ex.Message, ex.InnerException)
        Finally
            If conn IsNot Nothing Then conn.Dispose()
        End Try
        Return vRes
    End Function

    ''' <summary>
    ''' Literal-SQL update: the values are escaped and quoted by UpdateQuery and then run without a
    ''' transaction.
    ''' </summary>
    Public Function Update(ByVal sTblName As String, ByVal data As Dictionary(Of String, String), ByVal sWhrCl As String) As Integer
        Dim sSQL As String
        Try
			sSQL = UpdateQuery(sTblName, data, sWhrCl)
            Return ExecuteNonQuery(sSQL)
        Catch ex As Exception
            Throw New Exception(ex.Message, ex.InnerException)
        End Try
    End Function
	
	''' <summary>
	''' Builds the statement without running it; {"Name":"O'Brien"} with "Id=1" gives UPDATE T SET
	''' [Name]='O''Brien' WHERE Id=1. Every value is written as a quoted text literal. An empty
	''' dictionary leaves the builder empty, and Substring then throws.
	''' </summary>
	Public Function UpdateQuery(ByVal sTblName As String, ByVal data As Dictionary(Of String, String), ByVal sWhrCl As String) As String
		Dim sb As New System.Text.StringBuilder
		Dim sFlds, sVals, sSQL As String
		
		Try
            If data.Count >= 1 Then
                For Each kvp As KeyValuePair(Of String, String) In data
					sVals = Escape(kvp.Value)
                    sb.Append(String.Format("[{0}]='{1}',", kvp.Key, sVals))
                Next
            End If

            sFlds = sb.ToString.Trim
            sFlds = sFlds.Substring(0, sFlds.Length - 1)
            sSQL = "UPDATE " & sTblName & " SET " & sFlds & " WHERE " & sWhrCl
            Return sSQL
        Catch ex As Exception
            Throw New Exception(ex.Message, ex.InnerException)
        End Try
	End Function

    ''' <summary>
    ''' Parameterised update in its own transaction: any failure rolls back, and the exception is
    ''' then wrapped again by the outer handler.
    ''' </summary>
    Public Function Update(ByVal sTblName As String, ByVal data As Dictionary(Of String, Object), ByVal sWhrCl As String) As Integer
        Dim n As Integer = -1

		Try
            Using conn As New SQLiteConnection(m_DBConn)
                conn.Open()
                Using c As New SQLiteCommand(conn)
                    Using tr As SQLiteTransaction = conn.BeginTransaction

                        Try
                            n = ExecuteNonQueryUpdate(sTblName, data, sWhrCl, c)
                            tr.Commit()
                        Catch ex As Exception
                            tr.Rollback()
                            Throw
                        End Try
                    End Using
                End Using
            End Using
            Return n
        Catch ex As Exception
            Throw New Exception(ex.Message, ex.InnerException)
        End Try

    End Function

    Public Function Delete(ByVal sTblName As String, ByVal sWhrCl As String) As Integer
        Dim sSQL As String
        Try
            ' With an empty or always-true clause, every row in the table is deleted.
            sSQL = "DELETE FROM " & sTblName & " WHERE " & sWhrCl
            Return ExecuteNonQuery(sSQL)
        Catch ex As Exception
            Throw New Exception(ex.Message, ex.InnerException)
        End Try
    End Function
	
	Public Function Insert(ByVal sTblName As String, ByVal data As Dictionary(Of String, String)) As Integer
		Dim sSQL As String

		Try
            sSQL = InsertQuery(sTblName, data)
            Return ExecuteNonQuery(sSQL)
        Catch ex As Exception
            Throw New Exception(ex.Message, ex.InnerException)
        End Try
    End Function
	
	''' <summary>
	''' Builds an INSERT OR REPLACE statement with quoted, escaped text values in dictionary order;
	''' as in UpdateQuery, an empty dictionary makes the Substring calls throw.
	''' </summary>
	Public Function InsertQuery(ByVal sTblName As String, ByVal dicData As Dictionary(Of String, String)) As String
		Dim sbFlds, sbVals As New StringBuilder
		Dim sFlds, sVals, sSQL As String
		
		Try
            If dicData.Count >= 1 Then
                For Each kvp As KeyValuePair(Of String, String) In dicData
                    sbFlds.Append(String.Format("[{0}],", kvp.Key))
                    sVals = Escape(kvp.Value)
                    sbVals.Append(String.Format("'{0}',", sVals))
                Next
            End If

            sFlds = sbFlds.ToString.Trim
            sVals = sbVals.ToString.Trim
            sFlds = sFlds.Substring(0, sFlds.Length - 1)
            sVals = sVals.Substring(0, sVals.Length - 1)
            sSQL = String.Format("INSERT OR REPLACE INTO {0}({1}) VALUES ({2})", sTblName, sFlds, sVals)
            Return sSQL
        Catch ex As Exception
            Throw New Exception(ex.Message, ex.InnerException)
        End Try
	End Function

    ''' <summary>
    ''' Parameterised single-row insert, committed on success and rolled back on any error.
    ''' </summary>
    Public Function Insert(ByVal sTblName As String, ByVal data As Dictionary(Of String, Object)) As Integer
        Dim n As Integer = -1

		Try
            Using conn As New SQLiteConnection(m_DBConn)
                conn.Open()
                Using c As New SQLiteCommand(conn)
                    Using tr As SQLiteTransaction = conn.BeginTransaction

                        Try
                            n = ExecuteNonQueryInsert(sTblName, data, c)
                            tr.Commit()
                        Catch ex As Exception
                            tr.Rollback()
                            Throw
                        End Try
                    End Using
                End Using
            End Using
            Return n
        Catch ex As Exception
            Throw New Exception(ex.Message, ex.InnerException)
        End Try
    End Function

	''' <summary>
	''' Only queues the SQL text; nothing runs until BulkQuery is called.
	''' </summary>
	Public Function PrepareBulkQuery(ByVal sTblName As String, ByVal sSQL As String) As Boolean
		Try
            m_lstBulkQry.Add(sSQL)
            Return True
        Catch ex As Exception
            Throw New Exception(ex.Message, ex.InnerException)
        End Try
	End Function

    ''' <summary>
    ''' Runs every queued statement in order in one transaction and returns the total rows affected.
    ''' If any statement fails, all of them are rolled back and the queue is kept, so a retry runs
    ''' the same statements again.
    ''' </summary>
    Public Function BulkQuery() As Integer
        Dim n As Integer = 0

		Try
            Using conn As New SQLiteConnection(m_DBConn)
                conn.Open()
                Using c As New SQLiteCommand(conn)
                    Using tr As SQLiteTransaction = conn.BeginTransaction
                        Try
                            For Each qry As String In m_lstBulkQry
                                c.CommandText = qry
                                n += c.ExecuteNonQuery()
                            Next
                            tr.Commit()
                        Catch ex As Exception
                            tr.Rollback()
                            Throw
                        End Try
                    End Using
                End Using

            End Using
            m_lstBulkQry = New List(Of String)
        Catch ex As Exception
            Throw New Exception(ex.Message, ex.InnerException)
        End Try
        Return n
    End Function

	''' <summary>
	''' Queues a literal INSERT on the same list that PrepareBulkQuery uses, so BulkQuery or
	''' BulkInsert() runs both kinds together.
	''' </summary>
	Public Function PrepareBulkInsert(ByVal sTblName As String, _
										ByVal data As Dictionary(Of String, String)) As Boolean
		Dim sSQL As String

		Try
            sSQL = InsertQuery(sTblName, data)
            m_lstBulkQry.Add(sSQL)
            Return True
        Catch ex As Exception

            Throw New Exception(ex.Message, ex.InnerException)
        End Try

	End Function
	
	''' <summary>
	''' Flushes the shared string queue; it has the same effect as BulkQuery.
	''' </summary>
	Public Function BulkInsert() As Integer
		Return BulkQuery()
	End Function
	
	''' <summary>
	''' Queues a row for the parameterised bulk insert; the table is chosen later by
	''' BulkInsert(sTblName), so every queued row goes to that one table.
	''' </summary>
	Public Function PrepareBulkInsert(ByVal data As Dictionary(Of String, Object)) As Boolean
		Try
            m_lstBulkInsert.Add(data)
            Return True
        Catch ex As Exception
            Throw New Exception(ex.Message, ex.InnerException)
        End Try
	End Function

    ''' <summary>
    ''' Inserts all queued rows through one shared command in one transaction. Unlike the other
    ''' methods, a failure is logged and -1 is returned instead of throwing, and the queue is not
    ''' cleared.
    ''' </summary>
    Public Function BulkInsert(ByVal sTblName As String) As Integer
        Dim n As Integer = 0

		Try
			Using conn As New SQLiteConnection(m_DBConn)
                conn.Open()
                Using c As New SQLiteCommand(conn)
                    Using tr As SQLiteTransaction = conn.BeginTransaction
                        Try
                            For Each dataDic As Dictionary(Of String, Object) In m_lstBulkInsert
                                n += ExecuteNonQueryInsert(sTblName, dataDic, c)
                            Next
                            tr.Commit()
                        Catch ex As Exception
                            tr.Rollback()
                            Throw
                        End Try
                    End Using
                End Using
			End Using
			m_lstBulkInsert = New List(Of Dictionary(Of String, Object))
		Catch ex As Exception
			ErrorLog(ex)
			Return -1
		End Try
		Return n
	End Function
	
	''' <summary>
	''' Stores an UPDATE and an INSERT built from the same data; the WHERE clause should match the
	''' row the insert would create.
	''' </summary>
	Public Function PrepareBulkUpsert(ByVal sTblName As String, ByVal data As Dictionary(Of String, String), ByVal sWhrCl As String) As Boolean
		Dim upsertOBj As New UpsertQry

		Try
			upsertOBj.UpdQry = UpdateQuery(sTblName, data, sWhrCl)
			upsertOBj.InsQry = InsertQuery(sTblName, data)
			m_lstBulkUpsert.Add(upsertOBj)
			Return True
        Catch ex As Exception
            Throw New Exception(ex.Message, ex.InnerException)
        End Try
	End Function

    ''' <summary>
    ''' One pending upsert pair; BulkUpsert runs UpdQry and falls back to InsQry.
    ''' </summary>
    Private Structure UpsertQry
        Public UpdQry As String
        Public InsQry As String
    End Structure

    ''' <summary>
    ''' Runs each update first and runs the insert only when the update changed zero rows, adding up
    ''' whichever count was reached. On success all pairs are committed together and the queue is
    ''' cleared; an exception is wrapped and rethrown and the queue is kept.
    ''' </summary>
    Public Function BulkUpsert() As Integer
        Dim n As Integer = 0
        Dim tempN As Integer

		Try
            Using conn As New SQLiteConnection(m_DBConn)
                conn.Open()
                Using c As New SQLiteCommand(conn)
                    Using tr As SQLiteTransaction = conn.BeginTransaction
                        For Each upt As UpsertQry In m_lstBulkUpsert
                            c.CommandText = upt.UpdQry
                            tempN = c.ExecuteNonQuery()
                            If tempN = 0 Then
                                c.CommandText = upt.InsQry
                                tempN = c.ExecuteNonQuery()
                            End If
                            n += tempN
                        Next
                        tr.Commit()
                    End Using
                End Using
            End Using
            m_lstBulkUpsert = New List(Of UpsertQry)
            Return n
        Catch ex As Exception
            Throw New Exception(ex.Message, ex.InnerException)
        End Try
    End Function

    ''' <summary>
    ''' Reuses the single m_Cmd instance, creating it on first use, and replaces its text each time;
    ''' no connection is assigned here.
    ''' </summary>
    Private Sub BuildNewCommand(ByVal sSQL As String)
        Try
            If m_Cmd Is Nothing Then m_Cmd = New SQLite.SQLiteCommand
            m_Cmd.CommandText = sSQL
            m_Cmd.CommandType = CommandType.Text
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Empties every table listed in SQLITE_MASTER in name order but keeps the tables. Each DELETE
    ''' runs separately with no shared transaction, so a failure partway through leaves the earlier
    ''' tables already emptied.
    ''' </summary>
    Public Function ClearDB() As Boolean
		Dim dt As DataTable
		Try
            dt = GetDataTable("SELECT Name FROM SQLITE_MASTER WHERE Type='table' ORDER BY Name;")
            For Each dr As DataRow In dt.Rows
                ClearTable(dr.Item("Name").ToString)
            Next
            Return True
        Catch ex As Exception
            Throw New Exception(ex.Message, ex.InnerException)
        End Try
    End Function

    Public Function ClearTable(ByVal sTblNm As String) As Boolean
        Try
            ExecuteNonQuery("DELETE FROM " & sTblNm)
            Return True
        Catch ex As Exception
            Throw New Exception(ex.Message, ex.InnerException)
        End Try
    End Function
	
	''' <summary>
	''' Doubles single quotes so the value can sit inside a '...' literal, and doubles each
	''' backslash pair. If an error occurs, such as a Nothing value, it is logged and the input is
	''' returned unchanged.
	''' </summary>
	Public Function Escape(ByVal sVal As String) As String
		Try
			If sVal.Contains("'") Then sVal = sVal.Replace("'", "''")
			If sVal.Contains("\\") Then sVal = sVal.Replace("\\", "\\\\")
		Catch ex As Exception
			ErrorLog(ex)
		End Try
		Return sVal
	End Function    

End Class

Imports System.IO

''' <summary>
''' Flat key/value settings file (config.cfg, DefaultValues.cfg): one "key=value" line per item.
''' DataValues gives the items as a table with columns ItemName and Value.
''' </summary>
Public Class clsPersistValues
    Private ReadOnly m_sFile As String
    Private ReadOnly m_dt As New DataTable("Values")
    Private m_bLoaded As Boolean

    Public Sub New(ByVal sFile As String)
        m_sFile = sFile
        m_dt.Columns.Add("ItemName", GetType(String))
        m_dt.Columns.Add("Value", GetType(String))
        m_dt.PrimaryKey = New DataColumn() {m_dt.Columns("ItemName")}
        If File.Exists(m_sFile) Then
            For Each sLine As String In File.ReadAllLines(m_sFile)
                Dim iPos As Integer = sLine.IndexOf("="c)
                If iPos > 0 AndAlso Not sLine.TrimStart().StartsWith("#") Then
                    WriteValue(sLine.Substring(0, iPos).Trim(), sLine.Substring(iPos + 1))
                End If
            Next
            m_bLoaded = True
        End If
    End Sub

    Public Function FileExists() As Boolean
        Return File.Exists(m_sFile)
    End Function

    Public ReadOnly Property isDataLoaded() As Boolean
        Get
            Return m_bLoaded
        End Get
    End Property

    ''' <summary>The value under the key, or String.Empty when there is none.</summary>
    Public Function ReadValue(ByVal sKey As String) As String
        Dim dr As DataRow = m_dt.Rows.Find(sKey)
        If dr Is Nothing Then Return String.Empty
        Return CStr(dr("Value"))
    End Function

    Public Sub WriteValue(ByVal sKey As String, ByVal sValue As String)
        Dim dr As DataRow = m_dt.Rows.Find(sKey)
        If dr Is Nothing Then
            m_dt.Rows.Add(sKey, If(sValue, String.Empty))
        Else
            dr("Value") = If(sValue, String.Empty)
        End If
        m_bLoaded = True
    End Sub

    ''' <summary>A copy of the items as a DataSet whose first table has ItemName and Value.</summary>
    Public ReadOnly Property DataValues() As DataSet
        Get
            Dim ds As New DataSet
            Dim dt As DataTable = m_dt.Copy()
            dt.PrimaryKey = Nothing
            ds.Tables.Add(dt)
            Return ds
        End Get
    End Property

    ''' <summary>Writes every item to the file.</summary>
    ''' <param name="bCreateDir">True creates the file's folder when it is missing.</param>
    Public Sub SaveToFile(ByVal bCreateDir As Boolean)
        Try
            Dim sDir As String = Path.GetDirectoryName(Path.GetFullPath(m_sFile))
            If Not Directory.Exists(sDir) Then Directory.CreateDirectory(sDir)
            Dim lines As New List(Of String)
            For Each dr As DataRow In m_dt.Rows
                lines.Add(CStr(dr("ItemName")) & "=" & CStr(dr("Value")).Replace(vbCr, "").Replace(vbLf, " "))
            Next
            File.WriteAllLines(m_sFile, lines.ToArray())
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
End Class

Imports ClassLibrary

''' <summary>
''' Ties a per-user, per-day SQLite database to the message-string building it inherits from
''' clsMsgs. The constructor opens Books.db in a folder built from the user ID and date. TableExists
''' queries that database, logs any failure, then rethrows it. The CreateMsgStr overloads defer to
''' the base class, and Purge is a flag kept for callers.
''' </summary>
Public Class clsRepNew
    Inherits clsMsgs

    ''' <summary>
    ''' Created once in the constructor and returned by the read-only SQLite property, so every
    ''' caller shares this one instance.
    ''' </summary>
    Private oSQLite As clsSQLiteDB
    ''' <summary>
    ''' Stays False until a caller sets Purge.
    ''' </summary>
    Private m_Purge As Boolean

#Region " Properties "
    Public ReadOnly Property SQLite() As clsSQLiteDB
        Get
            Return oSQLite
        End Get
    End Property
    Public Property Purge() As Boolean
        Get
            Return m_Purge
        End Get
        Set(ByVal value As Boolean)
            m_Purge = value
        End Set
    End Property
#End Region

    Public Sub New(ByVal sUserID As String)
        ' The folder is the user ID plus the date as yyMMdd, so each user gets a separate Books.db
        ' for every trading day.
        oSQLite = New clsSQLiteDB("Books.db", sUserID + "\" + GetDate.ToString("yyMMdd"))
    End Sub

    Public Function TableExists(ByVal sTblName As String) As Boolean
        Try
            Return oSQLite.TableExists(sTblName)
        Catch ex As Exception
            Call ErrorLog(ex)
            ' A bare Throw keeps the original stack trace, so callers see the real failure after
            ' it is logged.
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Each overload hands its arguments unchanged to clsMsgs.
    ''' </summary>
    Public Overrides Function CreateMsgStr(ByVal stRecd As GalneVex.Custom.OrderConf, ByVal MsgCd As GalneVex.Custom.MessageCodes, ByVal TIF As GalneVex.Custom.eTimeInForce, ByVal dr As System.Data.DataRow) As String
        Return MyBase.CreateMsgStr(stRecd, MsgCd, TIF, dr)
    End Function

    ''' <summary>
    ''' When the caller omits bIOC, False is passed on explicitly to the base overload.
    ''' </summary>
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

' Keeps a registry of market depth forms, giving each a rising integer ID when added. Add stores a
' clsMDWnd per ID and groups IDs under the form's Token, so several windows can share one token.
' It also puts the ID at the front of a most-recent-first list. Handlers attached in Add keep this
' current: hiding or showing a form flips its Closed flag, and activating it moves its ID to the
' front and brings it forward.
Imports ClassLibrary

Public Class clsMDWnds_old
    ''' <summary>
    ''' Sorted by ID, so GetFreeItem scans in ascending ID order.
    ''' </summary>
    Dim m_MDWndColl As New Generic.SortedDictionary(Of Integer, clsMDWnd)
    ''' <summary>
    ''' Maps a token to its ArrayList of IDs; GetIDs hands out the stored list itself.
    ''' </summary>
    Dim m_htTokens As New Hashtable
    ''' <summary>
    ''' Index 0 is the most recently added or activated window.
    ''' </summary>
    Dim m_MDWndStack As New List(Of Integer)
    ''' <summary>
    ''' Last ID issued; IDs start at 1 and are never reused.
    ''' </summary>
    Dim m_iID As Integer
    Default Public ReadOnly Property Item(ByVal Key As Integer) As clsMDWnd
        Get
            Return m_MDWndColl(Key)
        End Get
    End Property
    Public ReadOnly Property Count() As Integer
        Get
            Return m_MDWndColl.Count
        End Get
    End Property
    ''' <summary>
    ''' On an exception it logs and falls through, returning False.
    ''' </summary>
    Public Function Exists(ByVal iToken As UInteger) As Boolean
        Try
            Return m_htTokens.Contains(iToken)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function
    Public Function GetIDs(ByVal iToken As UInteger) As ArrayList
        Try
            If m_htTokens.Contains(iToken) Then
                Return m_htTokens(iToken)
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message, ex.InnerException)
        End Try
        Return New ArrayList
    End Function
    ''' <summary>
    ''' A window is free once its form is hidden; returns -1 if none is.
    ''' </summary>
    Public Function GetFreeItem() As Integer
        Try
            For Each item As Generic.KeyValuePair(Of Integer, clsMDWnd) In m_MDWndColl
                If item.Value.Closed Then
                    Return item.Key
                End If
            Next
        Catch ex As Exception
            Throw New Exception(ex.Message, ex.InnerException)
        End Try
        Return -1
    End Function
    Public Sub Add(ByVal frmMD As frmMarketDepth)
        Try
            m_iID += 1
            ' Set before the handlers are attached, because both handlers find the window through
            ' frmMD.ID.
            frmMD.ID = m_iID
            m_MDWndColl.Add(m_iID, New clsMDWnd(m_iID, frmMD))
            m_MDWndStack.Insert(0, m_iID)
            If m_htTokens.Contains(frmMD.Token) Then
                SyncLock m_htTokens
                    Dim oAL As ArrayList = m_htTokens(frmMD.Token)
                    oAL.Add(m_iID)
                    m_htTokens(frmMD.Token) = oAL
                End SyncLock
            Else
                Dim oAL As New ArrayList
                oAL.Add(m_iID)
                SyncLock m_htTokens
                    m_htTokens.Add(frmMD.Token, oAL)
                End SyncLock
            End If
            AddHandler frmMD.VisibleChanged, AddressOf MDWndVisibleChgd
            AddHandler frmMD.Activated, AddressOf MDWndActivated
        Catch ex As Exception
            Throw New Exception(ex.Message, ex.InnerException)
        End Try
    End Sub
    Private Sub MDWndVisibleChgd(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim frmMD As frmMarketDepth = sender
            Dim iID As Integer = frmMD.ID
            ' A sender that was never added raises KeyNotFoundException here.
            m_MDWndColl(iID).Closed = Not frmMD.Visible
        Catch ex As Exception
            Throw New Exception(ex.Message, ex.InnerException)
        End Try
    End Sub
    Private Sub MDWndActivated(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim frmMD As frmMarketDepth = sender
            GetToTopOfStack(frmMD)
        Catch ex As Exception
            Throw New Exception(ex.Message, ex.InnerException)
        End Try
    End Sub
    ''' <summary>
    ''' Forms whose ID is not in the list are left untouched.
    ''' </summary>
    Private Sub GetToTopOfStack(ByVal frmMD As frmMarketDepth)
        Try
            Dim iID As Integer = frmMD.ID
            If m_MDWndStack.Contains(iID) Then
                m_MDWndStack.Remove(iID)
                m_MDWndStack.Insert(0, iID)
                frmMD.BringToFront()
                frmMD.Show()
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message, ex.InnerException)
        End Try
    End Sub
End Class
Public Class clsMDWnd
    Dim m_form As frmMarketDepth
    Dim m_Closed As Boolean
    Dim m_ID As Integer
    Dim m_Posn As Integer
    ''' <summary>
    ''' Open and Closed share one flag, which starts False, so a new window counts as open.
    ''' </summary>
    Public Property Open() As Boolean
        Get
            Return Not m_Closed
        End Get
        Set(ByVal value As Boolean)
            m_Closed = Not value
        End Set
    End Property
    Public Property Closed() As Boolean
        Get
            Return m_Closed
        End Get
        Set(ByVal value As Boolean)
            m_Closed = value
        End Set
    End Property
    Public Property Posn() As Integer
        Get
            Return m_Posn
        End Get
        Set(ByVal value As Integer)
            m_Posn = value
        End Set
    End Property
    Public ReadOnly Property MDWnd() As frmMarketDepth
        Get
            Return m_form
        End Get
    End Property
    Public ReadOnly Property ID() As Integer
        Get
            Return m_ID
        End Get
    End Property
    Sub New(ByVal ID As Integer, ByVal frm As frmMarketDepth)
        Try
            m_form = frm
            m_ID = ID
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
End Class

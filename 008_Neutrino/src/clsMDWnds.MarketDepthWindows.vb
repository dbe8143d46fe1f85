' Keeps a registry of open market-depth windows. Each window gets a rising integer ID and is
' tracked three ways: by ID in sorted order, on a stack ordered by most recent activity, and
' grouped under its token. Add registers a window and hooks its Disposed and Activated events.
' Activation moves the window's ID to the top of the stack. Disposal removes the window from all
' three structures and brings the window now on top of the stack forward.
Imports System.Collections.Generic
Imports ClassLibrary

Public Class clsMDWnds
    ''' <summary>
    ''' Maps ID to window; because this is a SortedList, ItembyIndex positions follow ascending ID,
    ''' so index 0 is the oldest window still open.
    ''' </summary>
    Private m_MDWndColl As New SortedList()
    ''' <summary>
    ''' IDs ordered by recent activity, most recent at index 0; example: adding windows 1, 2, 3
    ''' gives [3,2,1], and activating window 1 then gives [1,3,2].
    ''' </summary>
    Private m_MDWndStack As New ArrayList()
    ''' <summary>
    ''' Maps a token to an ArrayList of IDs, since several windows can show the same token; the
    ''' entry is removed when its last ID goes.
    ''' </summary>
    Private m_htTokens As New Hashtable()
    ''' <summary>
    ''' Last ID issued; it only increases, so the first ID is 1 and IDs are not reused within one
    ''' instance.
    ''' </summary>
    Private m_iID As Integer


    Default Public ReadOnly Property Item(ByVal Key As Integer) As frmMarketDepth
        Get
            Return CType(m_MDWndColl(Key), frmMarketDepth)
        End Get
    End Property

    Public ReadOnly Property ItembyIndex(ByVal iIndex As Integer) As frmMarketDepth
        Get
            Return CType(m_MDWndColl.Item(m_MDWndColl.GetKey(iIndex)), frmMarketDepth)
        End Get
    End Property

    Public ReadOnly Property Count() As Integer
        Get
            Return m_MDWndColl.Count
        End Get
    End Property

    ''' <summary>
    ''' The ID at the top of the activity stack; with no windows registered, indexing the empty
    ''' ArrayList throws.
    ''' </summary>
    Public ReadOnly Property CurrID() As Integer
        Get
            Return CInt(m_MDWndStack.Item(0))
        End Get
    End Property

    Public Function Exists(ByVal iToken As UInt32) As Boolean
        Try
            Return m_htTokens.Contains(iToken)
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns the stored list itself rather than a copy, or a new empty list for an unknown token.
    ''' </summary>
    Public Function GetIDs(ByVal iToken As UInt32) As ArrayList
        Try
            If m_htTokens.Contains(iToken) Then
                Return CType(m_htTokens.Item(iToken), ArrayList)
            End If
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
        Return New ArrayList
    End Function

    ''' <summary>
    ''' Caps open windows at five; Add does not check this itself.
    ''' </summary>
    Public Function CanOpenNew() As Boolean
        Try
            Return (m_MDWndColl.Count < 5)
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Function

    Public Sub Add(ByVal frmMD As frmMarketDepth)
        Try
            ' The ID is stamped on the form before registering so the Disposed handler can later
            ' find every entry by it.
            m_iID += 1
            frmMD.ID = m_iID

            m_MDWndColl.Add(m_iID, frmMD)
            m_MDWndStack.Insert(0, m_iID)

            Dim alIDs As ArrayList
            Dim alTemp As ArrayList

            If m_htTokens.Contains(frmMD.Token) Then
                SyncLock m_htTokens
                    alIDs = CType(m_htTokens.Item(frmMD.Token), ArrayList)
                    alIDs.Add(m_iID)
                    m_htTokens.Item(frmMD.Token) = alIDs
                End SyncLock
            Else
                alTemp = New ArrayList
                alTemp.Add(m_iID)
                SyncLock m_htTokens
                    m_htTokens.Add(frmMD.Token, alTemp)
                End SyncLock

            End If

            ' These handlers keep the stack and the token map in step with the form's lifetime;
            ' without them a closed window would stay registered.
            AddHandler frmMD.Disposed, AddressOf MDWndDisposed
            AddHandler frmMD.Activated, AddressOf MDWndActivated
        Catch ex As Exception
            Throw New Exception(ex.Message, ex.InnerException)
        End Try
    End Sub

    Private Sub MDWndDisposed(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim frmMarketDepth As frmMarketDepth
        Dim iIndex As Integer
        Dim alIDs As ArrayList

        Try
            frmMarketDepth = CType(sender, frmMarketDepth)
            iIndex = frmMarketDepth.ID
            m_MDWndColl.Remove(iIndex)
            m_MDWndStack.Remove(iIndex)

            If m_htTokens.Contains(frmMarketDepth.Token) Then
                SyncLock m_htTokens
                    alIDs = CType(m_htTokens.Item(frmMarketDepth.Token), ArrayList)
                    alIDs.Remove(iIndex)
                    If alIDs.Count = 0 Then
                        m_htTokens.Remove(frmMarketDepth.Token)
                    Else
                        m_htTokens.Item(frmMarketDepth.Token) = alIDs
                    End If
                End SyncLock
            End If

            ' Example: closing window 1 from [1,3,2] leaves [3,2], so window 3 is raised and
            ' shown.
            If (m_MDWndStack.Count > 0) Then
                frmMarketDepth = Item(CInt(m_MDWndStack.Item(0)))
                frmMarketDepth.BringToFront()
                frmMarketDepth.Show()
            End If
        Catch ex As Exception
            Throw New Exception(ex.Message, ex.InnerException)
        End Try
    End Sub

    Private Sub MDWndActivated(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim frmMarketDepth As frmMarketDepth
            frmMarketDepth = CType(sender, frmMarketDepth)
            GetToTopOfStack(frmMarketDepth)
        Catch ex As Exception
            Throw New Exception(ex.Message, ex.InnerException)
        End Try
    End Sub

    Private Sub GetToTopOfStack(ByVal frmMD As frmMarketDepth)
        Try
            Dim iIndex As Integer

            iIndex = frmMD.ID
            ' IndexOf is 0 when the window is already on top and -1 when it is not registered;
            ' both leave the stack and the window unchanged.
            If (m_MDWndStack.IndexOf(iIndex) > 0) Then
                m_MDWndStack.Remove(iIndex)
                m_MDWndStack.Insert(0, iIndex)
                frmMD.BringToFront()
                frmMD.Show()
            End If
        Catch ex As Exception
            ClassLibrary.mdlCommon.ErrorLog(ex)
        End Try
    End Sub

End Class

' Records, in each item's Tag, the name of the item that owns it and its index under that owner,
' for every item of a MenuStrip and of all its nested drop-downs. The constructor does this walk
' once, recursing through TagTSM, and keeps the strip for the lookups. GetParent reads a child's
' tag and finds the menu item with the recorded name: first among the strip's top-level items,
' then by a depth-first search below them. GetPosn compares recorded indexes against a parent's
' current drop-down items to find where the child fits. The lookups read only the tags written at
' construction.
Imports ClassLibrary

Public Class clsMDIMenu
    ''' <summary>
    ''' Assigned only after the walk, so it stays Nothing if the constructor's loop throws.
    ''' </summary>
    Dim m_mns As MenuStrip
    Public Sub New(ByRef mns As MenuStrip)
        Try
            For i As Integer = 0 To mns.Items.Count - 1
                Dim pMy As New MyTag
                pMy.TSMParentName = mns.Name
                pMy.Posn = i
                ' Separators and other non-menu items are tagged too, but only ToolStripMenuItems
                ' are searched below.
                If TypeOf mns.Items(i) Is ToolStripMenuItem Then
                    Dim tsm As ToolStripMenuItem = mns.Items(i)
                    If tsm.DropDownItems.Count > 0 Then
                        TagTSM(tsm)
                    End If
                    tsm.Tag = pMy
                Else
                    mns.Items(i).Tag = pMy
                End If
            Next
            m_mns = mns
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Same tagging, one drop-down level at a time: an item at index 2 under tsm records tsm.Name
    ''' and 2, not the strip's name.
    ''' </summary>
    Private Sub TagTSM(ByVal tsm As ToolStripMenuItem)
        Try
            For i As Integer = 0 To tsm.DropDownItems.Count - 1
                Dim pMy As New MyTag
                pMy.TSMParentName = tsm.Name
                pMy.Posn = i
                If TypeOf tsm.DropDownItems(i) Is ToolStripMenuItem Then
                    Dim tsm2 As ToolStripMenuItem = tsm.DropDownItems(i)
                    If tsm2.DropDownItems.Count > 0 Then
                        TagTSM(tsm2)
                    End If
                    tsm2.Tag = pMy
                Else
                    tsm.DropDownItems(i).Tag = pMy
                End If
            Next
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' The name lookup on the strip's top-level items runs first. If it yields Nothing, each
    ''' top-level menu item with children is searched depth-first, and the first match wins. Errors
    ''' are logged and give Nothing.
    ''' </summary>
    Public Function GetParent(ByVal tsmChild As ToolStripMenuItem) As ToolStripMenuItem
        Try
            Dim pMy As MyTag = tsmChild.Tag
            Dim tsmParent As ToolStripMenuItem
            ' A top-level child recorded the strip's own name, so it finds a parent only if some
            ' item shares that name.
            tsmParent = m_mns.Items(pMy.TSMParentName)
            If tsmParent Is Nothing Then
                For i As Integer = 0 To m_mns.Items.Count - 1
                    If TypeOf m_mns.Items(i) Is ToolStripMenuItem Then
                        Dim tsm As ToolStripMenuItem = m_mns.Items(i)
                        If tsm.DropDownItems.Count > 0 Then
                            tsmParent = GetParent(tsm, tsmChild)
                        End If
                        If Not tsmParent Is Nothing Then Return tsmParent
                    End If
                Next
            Else
                Return tsmParent
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' Each menu item is compared by name, ignoring case, before its own children are searched, so
    ''' with duplicate names the first one met in menu order is returned.
    ''' </summary>
    Private Function GetParent(ByVal tsmParent As ToolStripMenuItem, ByVal tsmChild As ToolStripMenuItem) As ToolStripMenuItem
        Try
            Dim pMy As MyTag = tsmChild.Tag
            For i As Integer = 0 To tsmParent.DropDownItems.Count - 1
                If TypeOf tsmParent.DropDownItems(i) Is ToolStripMenuItem Then
                    Dim tsm As ToolStripMenuItem = tsmParent.DropDownItems(i)
                    If String.Compare(tsm.Name, pMy.TSMParentName, True) = 0 Then
                        Return tsm
                    End If
                    If tsm.DropDownItems.Count > 0 Then
                        Dim tsmFound As ToolStripMenuItem = GetParent(tsm, tsmChild)
                        If Not tsmFound Is Nothing Then Return tsmFound
                    End If
                End If
            Next
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' Same search as the menu-item overload; separators' tags hold their owner's name just as menu
    ''' items' do.
    ''' </summary>
    Public Function GetParent(ByVal tssChild As ToolStripSeparator) As ToolStripMenuItem
        Try
            Dim pMy As MyTag = tssChild.Tag
            Dim tsmParent As ToolStripMenuItem
            tsmParent = m_mns.Items(pMy.TSMParentName)
            If tsmParent Is Nothing Then
                For i As Integer = 0 To m_mns.Items.Count - 1
                    If TypeOf m_mns.Items(i) Is ToolStripMenuItem Then
                        Dim tsm As ToolStripMenuItem = m_mns.Items(i)
                        If tsm.DropDownItems.Count > 0 Then
                            tsmParent = GetParent(tsm, tssChild)
                        End If
                        If Not tsmParent Is Nothing Then Return tsmParent
                    End If
                Next
            Else
                Return tsmParent
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return Nothing
    End Function
    Private Function GetParent(ByVal tsmParent As ToolStripMenuItem, ByVal tssChild As ToolStripSeparator) As ToolStripMenuItem
        Try
            Dim pMy As MyTag = tssChild.Tag
            For i As Integer = 0 To tsmParent.DropDownItems.Count - 1
                If TypeOf tsmParent.DropDownItems(i) Is ToolStripMenuItem Then
                    Dim tsm As ToolStripMenuItem = tsmParent.DropDownItems(i)
                    If String.Compare(tsm.Name, pMy.TSMParentName, True) = 0 Then
                        Return tsm
                    End If
                    If tsm.DropDownItems.Count > 0 Then
                        Dim tsmFound As ToolStripMenuItem = GetParent(tsm, tssChild)
                        If Not tsmFound Is Nothing Then Return tsmFound
                    End If
                End If
            Next
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' Returns the index of the first menu item whose recorded Posn is greater than the child's, or
    ''' the list length if there is none; errors give -1. Example: A, B, C were tagged 0, 1, 2 and
    ''' the list now holds A, C; A (0) is not greater than 1 but C (2) is, so 1 is returned.
    ''' </summary>
    Public Function GetPosn(ByVal tsmParent As ToolStripMenuItem, ByVal tsmChild As ToolStripMenuItem) As Integer
        Try
            Dim iPosn As Integer = 0
            For i As Integer = 0 To tsmParent.DropDownItems.Count - 1
                If TypeOf tsmParent.DropDownItems(i) Is ToolStripMenuItem Then
                    Dim pMy As MyTag = tsmParent.DropDownItems(i).Tag
                    Dim pMyChild As MyTag = tsmChild.Tag
                    If pMyChild.Posn < pMy.Posn Then
                        Return iPosn
                    End If
                End If
                ' Separators are never compared but still counted, so the result indexes the full
                ' drop-down list.
                iPosn += 1
            Next
            Return iPosn
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return -1
    End Function
    Public Function GetPosn(ByVal tsmParent As ToolStripMenuItem, ByVal tssChild As ToolStripSeparator) As Integer
        Try
            Dim iPosn As Integer = 0
            For i As Integer = 0 To tsmParent.DropDownItems.Count - 1
                If TypeOf tsmParent.DropDownItems(i) Is ToolStripMenuItem Then
                    Dim pMy As MyTag = tsmParent.DropDownItems(i).Tag
                    Dim pMyChild As MyTag = tssChild.Tag
                    If pMyChild.Posn < pMy.Posn Then
                        Return iPosn
                    End If
                End If
                iPosn += 1
            Next
            Return iPosn
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return -1
    End Function
    ''' <summary>
    ''' Written by the constructor: the owner's name and the item's index under it at that time.
    ''' </summary>
    Public Structure MyTag
        Public TSMParentName As String
        Public Posn As Integer
        Public Connected As Boolean
    End Structure
End Class

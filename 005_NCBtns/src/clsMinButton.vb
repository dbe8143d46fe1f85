' Tracks a form's non-client mouse and paint messages to give one custom caption button normal,
' hot and pressed looks. It raises Click only when a press and its release both land inside the
' button. ProcessNCMessage is the entry point: it sorts each message, forwards it through the
' ProcessMessage event where default handling is needed, and routes non-client mouse messages to
' the OnNC handlers. Those handlers map the message's screen point into the button's coordinate
' space with GetNonClientPoint. They share m_btnRect, m_btnState and m_btnDown to decide when to
' redraw.
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports ClassLibrary

Partial Public Class clsMinButton

    ''' <summary>
    ''' Raised with each message the button does not consume, so the subscriber decides what further
    ''' handling it gets.
    ''' </summary>
    Public Event ProcessMessage(ByVal m As System.Windows.Forms.Message)
    ''' <summary>
    ''' Raised only from OnNCLButtonUp, after a press and release both inside m_btnRect.
    ''' </summary>
    Public Event Click(ByVal sender As Object)

    ''' <summary>
    ''' Button bounds in the same form-relative coordinates that GetNonClientPoint returns.
    ''' </summary>
    Private m_btnRect As Rectangle
    ''' <summary>
    ''' The handlers compare this with the wanted state and call DrawButton only when they differ.
    ''' </summary>
    Private m_btnState As NCButtonState
    ''' <summary>
    ''' Tested by the mouse handlers for an active press; OnNCLButtonUp clears it on every release.
    ''' </summary>
    Private m_btnDown As Boolean
    Private m_Frm As Form
    Private m_iPosnFromRt As Integer
    ''' <summary>
    ''' When set, GetNonClientPoint also subtracts the MDI parent's offsets.
    ''' </summary>
    Private m_MDIFrm As Form
    Private m_minimized As Boolean


#Region " Event Handlers "

    ''' <summary>
    ''' Redraws the button after a resize, but only when the form's WindowState is Normal.
    ''' </summary>
    Public Overridable Sub OnResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Debug.Print(m_Frm.WindowState.ToString)
            If m_Frm.WindowState = FormWindowState.Normal Then
                DrawButton(m_btnState, m_btnDown)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

#End Region

#Region " Private Functions "

    ''' <summary>
    ''' MDI case: MDI form at (100,50) with borders and caption taking (16,38), MDI client at
    ''' (0,24), child at (10,10), screen point (200,150) gives (200-0-16-100-10, 150-24-38-50-10) =
    ''' (74,28).
    ''' </summary>
    Public Function GetNonClientPoint(ByVal lParam As Integer, ByVal frm As Form) As Point

        ' Low word is x, sign-extended from 16 bits; high word is y. lParam = 13107300 (200 * 65536 + 100)
        ' gives (100, 200).
        Dim pt As Point = New Point((lParam << 16) >> 16, lParam >> 16)

        ' If frm references a MDI child form, then the nonClientPoint coordinates are relative to the parent MDI form.
        If Not m_MDIFrm Is Nothing Then
            'get the size change between the main form window and its client region 
            Dim FrmSize As Size = m_MDIFrm.Size
            Dim FrmClientSize As Size = m_MDIFrm.ClientRectangle.Size

            ' get offset of mdi client area from mdi form
            Dim mdichildoffset As Point = GetMDIClient.Location

            ' get offset of mdi form childframe from mdi client area
            Dim mdichildframeoffset As Point = m_MDIFrm.Location

            Return pt - New Size(mdichildoffset) - (FrmSize - FrmClientSize) - New Size(mdichildframeoffset) - New Size(m_Frm.Location)
        Else
            ' Form at (300,200) and screen point (320,210) give (20,10).
            Return pt - New Size(m_Frm.Location)
        End If

    End Function

    ''' <summary>
    ''' Returns the first MdiClient among the MDI parent's controls, or Nothing if none is found or
    ''' enumeration throws.
    ''' </summary>
    Private Function GetMDIClient() As MdiClient
        Try
            For Each ctrl As Control In m_MDIFrm.Controls
                If TypeOf ctrl Is MdiClient Then
                    Return ctrl
                End If
            Next
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return Nothing
    End Function

    Public Sub ProcessNCMessage(ByVal m As Message)
        Try
            Dim flg As Boolean = False
            Select Case m.Msg
                ' These messages are forwarded first and the button is then drawn Normal, so it is
                ' painted after the subscriber's handling.
                Case WM_NCPAINT, WM_NCACTIVATE, WM_NCMOUSELEAVE
                    flg = True
            End Select

            If flg Then
                RaiseEvent ProcessMessage(m)

                If m_Frm.WindowState = FormWindowState.Normal Then DrawButton(NCButtonState.Normal, False)

            Else
                Select Case m.Msg
                    ' Mouse moves update the button's look and are then forwarded as well.
                    Case WM_NCMOUSEMOVE
                        OnNCMouseMove(m)
                        RaiseEvent ProcessMessage(m)
                    Case WM_NCLBUTTONDOWN
                        OnNCLButtonDown(m)
                    Case WM_NCLBUTTONUP
                        OnNCLButtonUp(m)
                    Case WM_NCLBUTTONDBLCLK
                        OnNCLButtonDblClk(m)
                    ' Messages the button does not handle are forwarded unchanged.
                    Case Else
                        RaiseEvent ProcessMessage(m)
                End Select
            End If


        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Inside and held shows Pressed; inside and not held shows Hot; outside and held shows Hot;
    ''' outside and not held shows Normal.
    ''' </summary>
    Public Sub OnNCMouseMove(ByVal m As Message)
        Try
            Dim mpt As Point = GetNonClientPoint(m.LParam, m_Frm)
            If m_btnRect.Contains(mpt) Then
                If m_btnDown Then
                    If m_btnState <> NCButtonState.Pressed Then
                        DrawButton(NCButtonState.Pressed, m_btnDown)
                    End If
                Else
                    If m_btnState <> NCButtonState.Hot Then
                        DrawButton(NCButtonState.Hot, m_btnDown)
                    End If
                End If
            Else
                If m_btnDown Then
                    If m_btnState <> NCButtonState.Hot Then
                        DrawButton(NCButtonState.Hot, m_btnDown)
                    End If
                Else
                    If m_btnState <> NCButtonState.Normal Then
                        DrawButton(NCButtonState.Normal, m_btnDown)
                    End If
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' A press inside the button draws Pressed and is not forwarded; a press elsewhere is
    ''' forwarded.
    ''' </summary>
    Public Sub OnNCLButtonDown(ByVal m As Message)
        Try
            Dim mpt As Point = GetNonClientPoint(m.LParam, m_Frm)
            Dim btnNum As Integer = -1
            If m_btnRect.Contains(mpt) Then
                DrawButton(NCButtonState.Pressed, True)
            Else
                RaiseEvent ProcessMessage(m)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Held and released inside redraws Hot and raises Click; any other release is forwarded and
    ''' the button reset to Normal.
    ''' </summary>
    Public Sub OnNCLButtonUp(ByVal m As Message)
        Try
            If m_btnDown AndAlso m_btnRect.Contains(GetNonClientPoint(m.LParam, m_Frm)) Then
                DrawButton(NCButtonState.Hot, m_btnDown)
                RaiseEvent Click(Me)
            Else
                RaiseEvent ProcessMessage(m)
                If m_btnState <> NCButtonState.Normal Then
                    DrawButton(NCButtonState.Normal, m_btnDown)
                End If
            End If
            ' Cleared whatever the outcome, so each press starts fresh.
            m_btnDown = False
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' A double-click inside the button is swallowed; elsewhere it is forwarded.
    ''' </summary>
    Public Sub OnNCLButtonDblClk(ByVal m As Message)
        Try
            Dim mpt As Point = GetNonClientPoint(m.LParam, m_Frm)

            Dim inBtn As Boolean = m_btnRect.Contains(mpt)
            If Not inBtn Then
                RaiseEvent ProcessMessage(m)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub


#End Region

End Class

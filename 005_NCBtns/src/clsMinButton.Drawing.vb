Imports System.Drawing
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports ClassLibrary

Partial Public Class clsMinButton

    ''' <summary>
    ''' Set once a call into user32 has failed (no such library, as under Mono), so the button is
    ''' not painted again and the failure is logged only once.
    ''' </summary>
    Private Shared s_bNoWindowDC As Boolean

    <DllImport("user32.dll", EntryPoint:="ReleaseDC")> _
    Private Shared Function ReleaseDC(ByVal hWnd As IntPtr, ByVal hDC As IntPtr) As Integer
    End Function

    ''' <summary>
    ''' A minimize button in frm's title bar, iPosnFromRt caption buttons from the right edge
    ''' (1 is the place of the close button).
    ''' </summary>
    Public Sub New(ByVal frm As Form, ByVal iPosnFromRt As Integer)
        Try
            m_Frm = frm
            m_iPosnFromRt = iPosnFromRt
            m_btnState = NCButtonState.Normal
            If m_Frm.IsMdiChild Then m_MDIFrm = m_Frm.MdiParent

            AddHandler m_Frm.ResizeEnd, AddressOf OnResizeEnd
            DrawButton(NCButtonState.Normal, False)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Button rectangle relative to the window's top-left corner, the space GetNonClientPoint
    ''' gives.
    ''' </summary>
    Private Function GetButtonRect() As Rectangle
        Dim szBtn As Size
        Dim szBorder As Size
        Select Case m_Frm.FormBorderStyle
            Case FormBorderStyle.FixedToolWindow, FormBorderStyle.SizableToolWindow
                szBtn = SystemInformation.ToolWindowCaptionButtonSize
            Case Else
                szBtn = SystemInformation.CaptionButtonSize
        End Select
        Select Case m_Frm.FormBorderStyle
            Case FormBorderStyle.Sizable, FormBorderStyle.SizableToolWindow
                szBorder = SystemInformation.FrameBorderSize
            Case Else
                szBorder = SystemInformation.FixedFrameBorderSize
        End Select

        Return New Rectangle(m_Frm.Width - szBorder.Width - m_iPosnFromRt * szBtn.Width, _
                             szBorder.Height + 2, szBtn.Width - 2, szBtn.Height - 4)
    End Function

    ''' <summary>
    ''' Records the state and paints the button on the window's frame.
    ''' </summary>
    Public Sub DrawButton(ByVal state As NCButtonState, ByVal bDown As Boolean)
        Try
            m_btnState = state
            m_btnDown = bDown
            m_btnRect = GetButtonRect()

            If s_bNoWindowDC OrElse Not m_Frm.IsHandleCreated OrElse m_Frm.FormBorderStyle = FormBorderStyle.None Then Exit Sub

            Dim hDC As IntPtr
            Try
                hDC = GetWindowDC(m_Frm.Handle)
            Catch ex As Exception
                ' DllNotFoundException or EntryPointNotFoundException where user32 is missing (Mono):
                ' the window works without the button, so nothing is logged.
                s_bNoWindowDC = True
                Exit Sub
            End Try
            If hDC = IntPtr.Zero Then Exit Sub

            Try
                Using g As Graphics = Graphics.FromHdc(hDC)
                    Dim eState As ButtonState = ButtonState.Normal
                    Select Case state
                        Case NCButtonState.Pressed
                            eState = ButtonState.Pushed
                        Case NCButtonState.Inactive
                            eState = ButtonState.Inactive
                    End Select
                    ControlPaint.DrawCaptionButton(g, m_btnRect, CaptionButton.Minimize, eState)
                    If state = NCButtonState.Hot Then
                        g.DrawRectangle(SystemPens.Highlight, m_btnRect.X, m_btnRect.Y, m_btnRect.Width - 1, m_btnRect.Height - 1)
                    End If
                End Using
            Finally
                ReleaseDC(m_Frm.Handle, hDC)
            End Try
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

End Class

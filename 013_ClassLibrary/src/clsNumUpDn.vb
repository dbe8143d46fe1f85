''' <summary>
''' Divides each wheel delta by the system scroll-line count, so with 3 lines a 120 notch is passed
''' on as 40.
''' </summary>
Public Class clsNumUpDn
    Inherits NumericUpDown

    ''' <summary>
    ''' Provide custom MouseWheel increment scrolling number.
    ''' </summary>
    ''' <param name="e">EventArgs</param>
    Protected Overrides Sub OnMouseWheel(ByVal e As System.Windows.Forms.MouseEventArgs)
        'Default base scroll-lines depends from your registry configuration
        Dim mwsl As Double = SystemInformation.MouseWheelScrollLines
        If mwsl < 1 Then mwsl = 1
        'Based on the MouseWheelScrollLines

        'Create a new MouseEventArgs
        Dim newMouse As New MouseEventArgs(e.Button, e.Clicks, e.X, e.Y, CInt(e.Delta / mwsl))

        'And Let's the compiler internal procedure do the job
        MyBase.OnMouseWheel(newMouse)
    End Sub 'OnMouseWheel
End Class

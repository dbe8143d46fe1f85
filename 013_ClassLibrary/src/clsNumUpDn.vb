''' <summary>A NumericUpDown that moves one Increment per mouse-wheel notch.</summary>
Public Class clsNumUpDn
    Inherits NumericUpDown

    Protected Overrides Sub OnMouseWheel(ByVal e As MouseEventArgs)
        Dim dNew As Decimal = Me.Value + Math.Sign(e.Delta) * Me.Increment
        Me.Value = Math.Max(Me.Minimum, Math.Min(Me.Maximum, dNew))
        If TypeOf e Is HandledMouseEventArgs Then CType(e, HandledMouseEventArgs).Handled = True
    End Sub
End Class

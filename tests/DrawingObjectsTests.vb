Imports System.Drawing
Imports DrawingObjects
Imports Xunit

Public Class DrawingObjectsTests

    <Fact>
    Public Sub Line_IsAtItsPointsAndNotBesideThem()
        Dim ln As New clsLine(New RectangleF(0, 0, 200, 200), Color.Black, Color.White, 1, 10, 10, 110, 110)
        Assert.True(ln.IsAt(60, 60))
        Assert.True(ln.IsAt(New PointF(10, 10)))
        Assert.False(ln.IsAt(60, 80))
        Assert.False(ln.IsAt(150, 150))
    End Sub
End Class

' Shared drawing helpers: the geometry and painting of the square grab handles, and per-channel
' color arithmetic. DrawGrabHandle and GetGrabRect build the same square from the width fields, so
' a handle's hit area matches what is painted.
Option Explicit On
Option Strict On
Imports ClassLibrary.mdlCommon

Public Module mdlCommon
    Private m_igbhWidth As Integer = 5
    ''' <summary>
    ''' Integer division gives 2, so a handle around x spans x-2 to x+3.
    ''' </summary>
    Private m_igbhHalfWidth As Integer = m_igbhWidth \ 2
    Public Sub DrawGrabHandle(ByVal gr As Graphics, ByVal x As Single, ByVal y As Single, ByVal CanvasBackColor As Color, Optional ByVal bSelected As Boolean = False)
        Dim rect As New RectangleF(x - m_igbhHalfWidth, y - m_igbhHalfWidth, m_igbhWidth, m_igbhWidth)
        Dim ColorGB As Color = GetContrastColor(CanvasBackColor)
        Dim pnn As New Pen(ColorGB)
        ' The pen was made before lightening, so a selected handle gets a light fill inside a
        ' contrast border.
        If bSelected Then ColorGB = ControlPaint.Light(ColorGB, 1.0F)
        Using br As New SolidBrush(ColorGB)
            gr.FillRectangle(br, rect)
        End Using
        gr.DrawRectangle(pnn, rect.Left, rect.Top, rect.Width, rect.Height)
        pnn.Dispose()
    End Sub
    Public Function GetGrabRect(ByVal x As Single, ByVal y As Single) As RectangleF

        Dim rect As New RectangleF(x - m_igbhHalfWidth, y - m_igbhHalfWidth, m_igbhWidth, m_igbhWidth)
        Return rect
    End Function
    Public Function GetContrastColor(ByVal OrgColor As Color) As Color
        Try
            ' XOR with 255 inverts each channel, e.g. (30,144,255) becomes (225,111,0); alpha is
            ' always opaque.
            Return Color.FromArgb(OrgColor.R Xor 255, OrgColor.G Xor 255, OrgColor.B Xor 255)
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Function
    Public Function GetDarkerShade(ByVal OrgColor As Color, Optional ByVal f As Single = 0.5) As Color
        Try
            ' Each channel is scaled by 1-f; f=0.5 turns 200 into 100.
            Return Color.FromArgb(CInt((1 - f) * OrgColor.R), CInt((1 - f) * OrgColor.G), CInt((1 - f) * OrgColor.B))

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function
    Public Function GetLighterShade(ByVal OrgColor As Color, Optional ByVal f As Single = 0.5) As Color
        Try
            ' Blends toward white: f=0.5 and a channel of 100 give 177.5, which CInt rounds to
            ' 178. An f outside 0 to 1 can leave 0 to 255, so FromArgb throws and an empty Color
            ' is returned.
            Dim oneThird As Single = f * 255
            Return Color.FromArgb(CInt((1 - f) * OrgColor.R + oneThird), CInt((1 - f) * OrgColor.G + oneThird), CInt((1 - f) * OrgColor.B + oneThird))

        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return Nothing
    End Function
    Public Function GetRandomColor() As Color
        Try
            Dim generator As New Random(CInt(DateTime.Now.Ticks Mod Integer.MaxValue))

            ' Generate the random numbers.
            Dim r As Integer = generator.Next(0, 255)
            Dim g As Integer = generator.Next(0, 255)
            Dim b As Integer = generator.Next(0, 255)

            ' Use this section to make sure you get a color that is
            ' visible on your picture's background. The sum of the
            ' color values is at most 128 + 128 + 128 = 384. Black
            ' is 0 + 0 + 0 = 0 and white is 255 + 255 + 255 = 765
            ' making a sum of 382 about perfectly in between.
            If (r < 128 AndAlso g < 128 AndAlso b < 128) Then
                If (g Mod 2 = 0) Then
                    g = generator.Next(128, 255)
                Else
                    b = generator.Next(128, 255)
                End If
            End If

            ' Return the color.
            Return Color.FromArgb(r, g, b)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

End Module

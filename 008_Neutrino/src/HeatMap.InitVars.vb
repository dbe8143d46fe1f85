Partial Public Class HeatMap

    ''' <summary>
    ''' The tile's bitmap (the size of pic), its fonts, and its eleven shades: deep red for a fall
    ''' of over 4% through light red, grey at no change, light to deep green for a rise.
    ''' </summary>
    Private Sub InitVars()
        m_bmp = New Bitmap(Math.Max(pic.Width, 1), Math.Max(pic.Height, 1))
        m_gr = Graphics.FromImage(m_bmp)
        m_gr.TextRenderingHint = Drawing.Text.TextRenderingHint.SingleBitPerPixelGridFit
        m_fSymbol = New Font("Tahoma", 8.25F, FontStyle.Bold)
        m_fLastRate = New Font("Tahoma", 12.0F, FontStyle.Bold)
        m_fChg = New Font("Tahoma", 8.25F, FontStyle.Regular)
        m_BackColor(cMINUS4) = Color.FromArgb(204, 0, 0)
        m_BackColor(cMINUS3) = Color.FromArgb(230, 51, 51)
        m_BackColor(cMINUS2) = Color.FromArgb(240, 102, 102)
        m_BackColor(cMINUS1) = Color.FromArgb(247, 153, 153)
        m_BackColor(cMINUS0) = Color.FromArgb(252, 204, 204)
        m_BackColor(cZERO) = Color.FromArgb(200, 200, 200)
        m_BackColor(cPLUS0) = Color.FromArgb(204, 252, 204)
        m_BackColor(cPLUS1) = Color.FromArgb(153, 240, 153)
        m_BackColor(cPLUS2) = Color.FromArgb(102, 225, 102)
        m_BackColor(cPLUS3) = Color.FromArgb(51, 204, 51)
        m_BackColor(cPLUS4) = Color.FromArgb(0, 170, 0)
    End Sub

End Class

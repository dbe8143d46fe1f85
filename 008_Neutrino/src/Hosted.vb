Imports System.Windows.Forms
Imports C1.Win.C1FlexGrid
Imports ClassLibrary

''' <summary>
''' Hosts a ProgressBar as a child control of a C1FlexGrid and pins it to one cell. Min, Max and
''' Value pass straight through to the bar, and the Value setter repaints it at once.
''' </summary>
Public Class HostedProgBar
    Friend _flex As C1FlexGrid
    Private m_ProgBar As ProgressBar
    ''' <summary>
    ''' The Row and Column objects are kept rather than their indices, so that UpdatePosition reads
    ''' the cell's current Index each time it runs, even after rows or columns have moved.
    ''' </summary>
    Private m_row As Row
    Private m_col As Column
    Private m_sKey As String

    ReadOnly Property Row() As Row
        Get
            Return m_row
        End Get
    End Property
    ReadOnly Property Col() As Column
        Get
            Return m_col
        End Get
    End Property
    ReadOnly Property Key() As String
        Get
            Return m_sKey
        End Get
    End Property

    Property Maximum() As Integer
        Get
            Return m_ProgBar.Maximum
        End Get
        Set(ByVal value As Integer)
            m_ProgBar.Maximum = value
        End Set
    End Property
    Property Minimum() As Integer
        Get
            Return m_ProgBar.Minimum
        End Get
        Set(ByVal value As Integer)
            m_ProgBar.Minimum = value
        End Set
    End Property
    Property Value() As Integer
        Get
            Return m_ProgBar.Value
        End Get
        Set(ByVal value As Integer)
            m_ProgBar.Value = value
            m_ProgBar.Refresh()
        End Set
    End Property
    ''' <summary>
    ''' Any exception is passed to ErrorLog and not rethrown, so a failure here leaves an object
    ''' that is only partly set up.
    ''' </summary>
    Friend Sub New(ByVal flex As C1FlexGrid, ByVal ProgBar As ProgressBar, ByVal row As Integer, ByVal col As Integer, ByVal Key As String)
        Try
            _flex = flex
            m_ProgBar = ProgBar
            m_row = flex.Rows(row)
            m_col = flex.Cols(col)
            ' With the host stored in Tag, code that only has the control can get back to its row,
            ' column and key.
            m_ProgBar.Tag = Me
            m_sKey = Key

            ' The bar becomes a child of the grid, so the bounds set in UpdatePosition are in the
            ' grid's client coordinates, the same ones GetCellRect returns.
            _flex.Controls.Add(m_ProgBar)
            UpdatePosition()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Run this again whenever the grid scrolls or resizes. It returns False if the row or column
    ''' has a negative index; if an exception is caught, the Function returns its default of False.
    ''' </summary>
    Friend Function UpdatePosition() As Boolean
        Try
            Dim r As Integer = m_row.Index
            Dim c As Integer = m_col.Index

            If r < 0 OrElse c < 0 Then
                Return False
            End If

            ' set bounds of editing control:
            Dim bounds As System.Drawing.Rectangle = _flex.GetCellRect(r, c)

            ' Cells 10 pixels tall or less hide the bar, because it is drawn at a fixed height of
            ' 10. It is also hidden when the cell is empty or scrolled outside the client area.
            If bounds.Width <= 0 OrElse bounds.Height <= 10 OrElse Not bounds.IntersectsWith(_flex.ClientRectangle) Then
                m_ProgBar.Visible = False
            Else
                Dim h As Integer = bounds.Height
                ' The bar is 1 pixel narrower on each side and centred vertically. For a cell at
                ' (50,100) of size 80×20 it becomes x 51, width 78, height 10, and y = 100 +
                ' (20-10)\2 = 105.
                bounds.Inflate(-1, 0)
                bounds.Height = 10
                bounds.Location = New System.Drawing.Point(bounds.Left, bounds.Top + (h - bounds.Height) \ 2)
                m_ProgBar.Bounds = bounds
                m_ProgBar.Visible = True

            End If

            Return True
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function
End Class
''' <summary>
''' Hosts a Button in one grid cell. The caption is not the button's Text: it is drawn into a bitmap
''' set as the button's Image, using m_ForeColor.
''' </summary>
Public Class HostedButton
    Friend _flex As C1FlexGrid
    Private m_btn As Button
    Private m_row As Row
    Private m_col As Column
    Private m_Key As Object
    ''' <summary>
    ''' These defaults are the colours reported until a setter or the second constructor replaces
    ''' them.
    ''' </summary>
    Private m_BackColor As Color = Control.DefaultBackColor
    Private m_ForeColor As Color = Control.DefaultForeColor
    Private m_sCaption As String

    ReadOnly Property Row() As Row
        Get
            Return m_row
        End Get
    End Property
    ReadOnly Property Col() As Column
        Get
            Return m_col
        End Get
    End Property
    ReadOnly Property Key() As Object
        Get
            Return m_Key
        End Get
    End Property
    Property Enabled() As Boolean
        Get
            Return m_btn.Enabled
        End Get
        Set(ByVal value As Boolean)
            m_btn.Enabled = value
        End Set
    End Property
    Property BackColor() As Color
        Get
            Return m_BackColor
        End Get
        Set(ByVal value As Color)
            m_BackColor = value
            m_btn.BackColor = m_BackColor
        End Set
    End Property
    Property ForeColor() As Color
        Get
            Return m_ForeColor
        End Get
        Set(ByVal value As Color)
            ' The caption's colour is baked into its bitmap, so changing the colour has to redraw
            ' that bitmap.
            m_ForeColor = value
            m_btn.ForeColor = m_ForeColor
            ButtonCaption(m_btn, m_sCaption)
        End Set
    End Property
    ReadOnly Property btn() As Button
        Get
            Return m_btn
        End Get
    End Property
    ReadOnly Property Caption() As String
        Get
            Return m_sCaption
        End Get
    End Property
    ''' <summary>
    ''' Here the button's background is set to SystemColors.Control, while m_BackColor keeps its
    ''' default. The caption is drawn before the button is added and placed in its cell.
    ''' </summary>
    Friend Sub New(ByVal flex As C1FlexGrid, ByVal btn As Button, ByVal row As Integer, ByVal col As Integer, ByVal sText As String, ByVal bState As Boolean, ByVal key As Object)
        Try
            _flex = flex
            m_row = flex.Rows(row)
            m_col = flex.Cols(col)
            m_btn = btn
            m_btn.Tag = Me
            m_btn.Enabled = bState
            m_btn.BackColor = System.Drawing.SystemColors.Control
            m_sCaption = sText
            ButtonCaption(m_btn, sText)
            m_Key = key
            _flex.Controls.Add(m_btn)
            UpdatePosition()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' This overload is the same as the one above, except that it applies and stores the given fore
    ''' and back colours before the caption is drawn.
    ''' </summary>
    Friend Sub New(ByVal flex As C1FlexGrid, ByVal btn As Button, ByVal row As Integer, ByVal col As Integer, ByVal sText As String, ByVal bState As Boolean, ByVal key As Object, ByVal ForeClr As Color, ByVal BackClr As Color)
        Try
            _flex = flex
            m_row = flex.Rows(row)
            m_col = flex.Cols(col)
            m_btn = btn
            m_btn.Tag = Me
            m_btn.Enabled = bState
            m_ForeColor = ForeClr
            m_BackColor = BackClr
            m_btn.BackColor = m_BackColor
            m_btn.ForeColor = m_ForeColor
            m_sCaption = sText
            ButtonCaption(m_btn, sText)
            m_Key = key
            _flex.Controls.Add(m_btn)
            UpdatePosition()
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub
    ''' <summary>
    ''' Unlike the progress bar, the button fills the whole cell rectangle with no inset and no
    ''' minimum height.
    ''' </summary>
    Friend Function UpdatePosition() As Boolean
        Try
            Dim r As Integer = m_row.Index
            Dim c As Integer = m_col.Index

            If r < 0 OrElse c < 0 Then
                Return False
            End If

            ' set bounds of editing control:
            Dim bounds As System.Drawing.Rectangle = _flex.GetCellRect(r, c)

            ' A cell that is hidden or off screen still returns True. False is returned only when
            ' the row or column has a negative index.
            If bounds.Width <= 0 OrElse bounds.Height <= 0 OrElse Not bounds.IntersectsWith(_flex.ClientRectangle) Then
                m_btn.Visible = False
                Return True
            End If

            m_btn.Bounds = bounds
            m_btn.Visible = True

            Return True
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Function
    ''' <summary>
    ''' The new text is stored so that a later ForeColor change redraws this caption and not the one
    ''' set at construction.
    ''' </summary>
    Friend Sub UpdateCaption(ByVal sText As String)
        Try
            m_sCaption = sText
            ButtonCaption(m_btn, sText)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    'Create the bitmap for the button image. Center the button text.
    'Setting the format.Alignment property to StringAlignment.Center
    'sets horizontal alignment; setting the format.LineAlignment
    'property to StringAlignment.Center sets vertical alignment.
    Private Sub ButtonCaption(ByVal Btn As Button, ByVal sCaption As String)
        ' The bitmap uses the button's Width and Height as they are at the moment of this call.
        ' Only the text is drawn on it, so the button's own BackColor shows through around it.
        Dim bmp As New Bitmap(Btn.Width, Btn.Height)
        Dim gr As Graphics = Graphics.FromImage(bmp)
        Dim format As New System.Drawing.StringFormat
        format.Alignment = StringAlignment.Center
        format.LineAlignment = StringAlignment.Center
        format.FormatFlags = StringFormatFlags.NoWrap

        Dim rect As New Rectangle(0, 0, Btn.Width, Btn.Height)
        ' The grid's font family and size are used, with bold and italic removed. The brush is
        ' disposed along with the font.
        Using fnt As New Font(_flex.Font, FontStyle.Regular), br As New SolidBrush(m_ForeColor)
            gr.DrawString(sCaption, fnt, br, rect, format)
        End Using
        gr.Dispose() : format.Dispose()
        Btn.Image = bmp
    End Sub
End Class
''' <summary>
''' Hosts a HeatMap control in one grid cell, in the same way as the other hosts. It also records
''' the Token and symbol from the last UpdateMW call.
''' </summary>
Public Class HostedHeatMap
    Friend _flex As C1FlexGrid
    Private m_HtMap As HeatMap
    Private m_row As Row
    Private m_col As Column
    Private m_Key As Object
    Private m_BackColor As Color = Control.DefaultBackColor
    Private m_ForeColor As Color = Control.DefaultForeColor
    Private m_Token As UInteger
    Private m_sSymbol As String
    ReadOnly Property Row() As Row
        Get
            Return m_row
        End Get
    End Property
    ReadOnly Property Col() As Column
        Get
            Return m_col
        End Get
    End Property
    ReadOnly Property Key() As Object
        Get
            Return m_Key
        End Get
    End Property

    Property BackColor() As Color
        Get
            Return m_BackColor
        End Get
        Set(ByVal value As Color)
            m_BackColor = value
            m_HtMap.BackColor = m_BackColor
        End Set
    End Property
    Property ForeColor() As Color
        Get
            Return m_ForeColor
        End Get
        Set(ByVal value As Color)
            m_ForeColor = value
            m_HtMap.ForeColor = m_ForeColor
        End Set
    End Property
    ReadOnly Property HeatMap() As HeatMap
        Get
            Return m_HtMap
        End Get
    End Property
    ReadOnly Property Token() As UInteger
        Get
            Return m_Token
        End Get
    End Property
    ReadOnly Property Symbol() As String
        Get
            Return m_sSymbol
        End Get
    End Property

    Friend Sub New(ByVal flex As C1FlexGrid, ByVal HtMap As HeatMap, ByVal row As Integer, ByVal col As Integer, ByVal key As Object)
        Try
            _flex = flex
            m_row = flex.Rows(row)
            m_col = flex.Cols(col)
            m_HtMap = HtMap
            m_HtMap.Tag = Me
            ' The control's background starts as SystemColors.Control, while m_BackColor keeps its
            ' default until the BackColor setter runs.
            m_HtMap.BackColor = SystemColors.Control
            m_Key = key

            _flex.Controls.Add(m_HtMap)
            UpdatePosition()

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' The bounds logic is the same as HostedButton's. Any exception here is caught without
    ''' logging, and the Function then returns False.
    ''' </summary>
    Friend Function UpdatePosition() As Boolean
        Try
            Dim r As Integer = m_row.Index
            Dim c As Integer = m_col.Index

            If r < 0 OrElse c < 0 Then
                Return False
            End If

            ' set bounds of editing control:
            Dim bounds As System.Drawing.Rectangle = _flex.GetCellRect(r, c)

            If bounds.Width <= 0 OrElse bounds.Height <= 0 OrElse Not bounds.IntersectsWith(_flex.ClientRectangle) Then
                m_HtMap.Visible = False
                Return True
            End If

            m_HtMap.Bounds = bounds
            m_HtMap.Visible = True

            Return True
        Catch ex As Exception
        End Try

    End Function
    ''' <summary>
    ''' Token and Symbol are stored before the data is handed to the HeatMap, so they are set even
    ''' if the HeatMap's own update throws.
    ''' </summary>
    Friend Sub UpdateMW(ByVal stMW As GalneVex.Custom.MktWatch, ByVal sSymbol As String)
        Try
            m_Token = stMW.Token
            m_sSymbol = sSymbol
            m_HtMap.UpdateMW(stMW, sSymbol)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
End Class

' A form that shows the orders and trades for one exchange order ID in a grid. The constructor
' places and sizes the form from a rectangle through a form-settings helper. The EOI property
' drives the title. PopData is the entry point for data: it moves itself onto the UI thread, binds
' the table and only then calls SetUpGrid, because SetUpGrid looks up columns that exist only once
' a source is bound.
Imports GalneVex.Custom
Imports ClassLibrary

Public Class frmOrdTrdByEOI
    Private m_EOI As String = String.Empty

    Public Sub New(ByVal rect As Rectangle)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        StartPosition = FormStartPosition.Manual
        Dim formSetting As New FormSettings.clsFormSettings

        With formSetting
            .ParentForm = Me
            .FormName = Me.Name
            .UserId = gblVar.UserID

            .Location = rect.Location
            .CloseOnEscapeKey = True

            If Not rect.Size.IsEmpty Then
                ' The rectangle gives the outer size, so the border (Size minus ClientSize) is
                ' taken off to get the client area. For example, rect 800x600 and a border of
                ' 16x39 gives a client size of 784x561.
                .ClientSize = Size.Subtract(rect.Size, Size.Subtract(Me.Size, Me.ClientSize))
            End If
        End With

    End Sub

    Public Property EOI() As String
        Get
            Return m_EOI
        End Get
        Set(ByVal Value As String)
            ' The title is rebuilt only when the ID really changes.
            If m_EOI <> Value Then
                m_EOI = Value
                Me.Text = "Orders & Trades for ExchangeOrderID: " & m_EOI
            End If
        End Set
    End Property


    Private Sub frmMpdClients_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try


        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub SetUpGrid()
        Try
            ' Widths are applied by position to columns 0 to 20, so the bound table needs at least
            ' 21 columns. Otherwise the index fails and the error is logged.
            Dim widths() As Integer = {90, 90, 75, 50, 75, 50, 90, 50, 50, 90, 50, 75, 90, 75, 120, 90, 120, 90, 75, 250, 90}

            Dim cols() As String = {"Rate", "TrgrPr", "AvgTrdPrice", "Order_Trade Time"}

            ' Each format pairs by index with the column name in cols.
            Dim Fmt() As String = {"#,##0.00", "#,##0.00", "#,##0.00", "dd-MMM-yy HH:mm:ss"}
            Dim cnt As Integer
            ' Best-fit runs first. The fixed widths then override it for the first 21 columns, and
            ' any later column keeps its best-fit width.
            Me.gdvOrdTrd.BestFitColumns()
            For cnt = 0 To widths.Length - 1
                gdvOrdTrd.Columns(cnt).Width = widths(cnt)
            Next cnt
            Dim cnt1 As Integer
            For cnt1 = 0 To cols.Length - 1

                gdvOrdTrd.Columns(cols(cnt1)).DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom


                gdvOrdTrd.Columns(cols(cnt1)).DisplayFormat.FormatString = Fmt(cnt1)

            Next

            Me.grdOrdTrd.UseEmbeddedNavigator = True
            ' Auto width is off so the set widths are kept instead of being squeezed to fit the
            ' view.
            Me.gdvOrdTrd.OptionsView.ColumnAutoWidth = False

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Delegate Sub dgPopData(ByVal dt As DataTable)

    Public Sub PopData(ByVal dt As DataTable)
        Try
            If Me.InvokeRequired Then
                Dim d As New dgPopData(AddressOf PopData)
                Me.Invoke(d, New Object() {dt})
            Else
                grdOrdTrd.DataSource = dt
                SetUpGrid()
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
End Class

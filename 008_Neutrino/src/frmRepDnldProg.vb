Imports GalneVex.Custom
Imports ClassLibrary


Public Class frmRepDnldProg

    Sub New(ByVal rect As Rectangle)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        ' FormMenu had this code. will add it as well
        Dim frmSettings As New FormSettings.clsFormSettings
        frmSettings.ParentForm = Me
        frmSettings.FormName = Name
        frmSettings.UserId = gblVar.UserID
        frmSettings.Location = rect.Location
        frmSettings.CloseOnEscapeKey = True

        ' If rectangle passed is dimensioned, form should be sized to fill the rectangle.
        If Not rect.Size.IsEmpty Then
            ' rect gives the outer size, so the frame (Size - ClientSize) is taken off; e.g. a
            ' 500x150 rectangle with a 16x39 frame gives a 484x111 client area.
            frmSettings.ClientSize = rect.Size - (Size - ClientSize)
        End If

        ' When the color scheme is black, set the background color to the one we used to show
        ' Gray color is default Neutrino color (the "absence of color". when license initialized properly, this is what we wanna use color wise)
        If gBrokerRights.ColorScheme.ToArgb = Color.Black.ToArgb Then

            Me.BackColor = Color.FromArgb(90, 90, 90)
            Me.ForeColor = Color.LightSteelBlue

        End If

    End Sub

    Private Sub frmRepDnldProg_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Delegate Sub dgUpdProg(ByVal RepType As eRepType, ByVal iCurr As Integer, ByVal iMax As Integer)
    Public Sub UpdProg(ByVal RepType As eRepType, ByVal iCurr As Integer, ByVal iMax As Integer)
        Try
            If Me.InvokeRequired Then
                ' Invoke blocks the calling thread until this same method has run again on the UI
                ' thread.
                Me.Invoke(New dgUpdProg(AddressOf UpdProg), RepType, iCurr, iMax)
            Else
                Select Case RepType
                    Case eRepType.clsOrderBook
                        ' Maximum is set before Value so the new value is checked against the new
                        ' range; a value outside it throws and is only logged.
                        pgbOrdBook.Maximum = iMax
                        pgbOrdBook.Value = iCurr
                    Case eRepType.clsTradeBook
                        pgbTrdBook.Maximum = iMax
                        pgbTrdBook.Value = iCurr
                    Case eRepType.clsBoD_Posn
                        pgbBoD.Maximum = iMax
                        pgbBoD.Value = iCurr
                End Select
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

End Class

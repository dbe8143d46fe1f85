' Options dialog for one chart indicator. The caller sets Ctls, xtbProps, Params, LPs, IndID and
' the mode flags before showing it. Load fills the price and line-style combos and calls
' AfterFormLoad, which stacks only the parameter controls that are needed, seeds their values and
' the line display settings, and removes tabs to suit the mode. Apply reads the controls back into
' Params and LPs, sets dlgRes to OK and closes the form, so callers read those three properties
' after it closes. A checkbox per output line can tie that line's down colour to its up colour,
' and the replaced colour is kept in the picture box Tag.
#Region " Import directives "
Imports TechStudies.mdlBusLogic
Imports ClassLibrary.mdlCommon
Imports ClassLibrary.clsValDescPair
#End Region

Public Class frmOptions

#Region " Constants "
    ''' <summary>
    ''' These five strings supply the display text for the dash-style items built in Load; only the
    ''' DashStyle value of each item is read back in GetDispProp.
    ''' </summary>
    Private cSolid As String
    Private cDash As String
    Private cDot As String
    Private cDashDot As String
    Private cDashDotDot As String
#End Region

#Region " Private Variables "
    ''' <summary>
    ''' Layout state for AfterFormLoad: the top offset of the first parameter row, the vertical
    ''' spacing between rows and a running count of rows already placed.
    ''' </summary>
    Private m_iCtlStartAt As Integer
    Private m_iCtlGap As Integer
    Private m_iCtls As Integer
    ''' <summary>
    ''' Describes which parameter controls the indicator needs: whether it has a price field, how
    ''' many period boxes, whether it has a moving average and how many output lines. It must be set
    ''' before Load.
    ''' </summary>
    Private m_Ctls As Ctls
    ''' <summary>
    ''' One entry per period box, in order. When a moving-average period is shown, one more entry
    ''' follows at index Ctls.xtbs.
    ''' </summary>
    Private m_xtbProps() As xtbProp
    Private m_bEditing As Boolean
    Private m_LineProp As LineProp
    ''' <summary>
    ''' An X of -1 leaves the designer position untouched; any other value places the form there in
    ''' AfterFormLoad.
    ''' </summary>
    Private m_InitPosn As Point 'All windows on startup : None Positioned
    Private m_bBackTest As Boolean
    Private m_SubCharts() As String
    Private m_Params As Params
    ''' <summary>
    ''' Starts empty rather than Nothing, so the Length checks in SetDispProp work before a caller
    ''' assigns LPs.
    ''' </summary>
    Private m_aLP() As LineProp = {}
    ''' <summary>
    ''' Stays at its default (None) unless Apply runs, so a form closed any other way reads as
    ''' cancelled.
    ''' </summary>
    Private m_dlgRes As DialogResult
    Private m_IndID As Integer
    Private m_key As Integer
    Private m_lstIndex As Integer
    Private m_bAlgoDefn As Boolean
#End Region

#Region " Properties "

    Public Property Ctls() As Ctls
        Get
            Ctls = m_Ctls
        End Get
        Set(ByVal Value As Ctls)
            m_Ctls = Value
        End Set
    End Property
    Public Property xtbProps() As xtbProp()
        Get
            xtbProps = m_xtbProps
        End Get
        Set(ByVal Value() As xtbProp)
            m_xtbProps = Value
        End Set
    End Property
    Public Property Editing() As Boolean
        Get
            Editing = m_bEditing
        End Get
        Set(ByVal Value As Boolean)
            m_bEditing = Value
        End Set
    End Property
    Public Property InitPosn() As Point
        Get
            InitPosn = m_InitPosn
        End Get
        Set(ByVal Value As Point)
            m_InitPosn = Value
        End Set
    End Property
    Public Property BackTest() As Boolean
        Get
            BackTest = m_bBackTest
        End Get
        Set(ByVal Value As Boolean)
            m_bBackTest = Value
        End Set
    End Property
    ''' <summary>
    ''' Setting the list refills the sub-chart checked list at once, so the form's controls must
    ''' already exist.
    ''' </summary>
    Public WriteOnly Property SubCharts() As String()
        Set(ByVal Value() As String)
            m_SubCharts = Value
            PopSubCharts()
        End Set
    End Property
    Public Property Params() As Params
        Get
            Params = m_Params
        End Get
        Set(ByVal Value As Params)
            m_Params = Value
        End Set
    End Property
    Public Property LPs() As LineProp()
        Get
            LPs = m_aLP
        End Get
        Set(ByVal Value() As LineProp)
            m_aLP = Value
        End Set
    End Property
    ''' <summary>
    ''' Becomes OK only in btnApply_Click, just before the form closes.
    ''' </summary>
    Public ReadOnly Property dlgRes() As DialogResult
        Get
            dlgRes = m_dlgRes
        End Get
    End Property
    Public Property IndID() As Integer
        Get
            IndID = m_IndID
        End Get
        Set(ByVal Value As Integer)
            m_IndID = Value
        End Set
    End Property
    Public Property Key() As Integer
        Get
            Key = m_key
        End Get
        Set(ByVal Value As Integer)
            m_key = Value
        End Set
    End Property
    Public Property LstIndex() As Integer
        Get
            LstIndex = m_lstIndex
        End Get
        Set(ByVal Value As Integer)
            m_lstIndex = Value
        End Set
    End Property
    Public Property AlgoDefn() As Boolean
        Get
            AlgoDefn = m_bAlgoDefn
        End Get
        Set(ByVal Value As Boolean)
            m_bAlgoDefn = Value
        End Set
    End Property

#End Region

#Region " Button Clicks "

    ''' <summary>
    ''' In back-test or algorithm-definition mode the display tab is removed and these buttons read
    ''' Apply, so they commit instead of moving to the next tab.
    ''' </summary>
    Private Sub btnToDisp1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnToDisp1.Click, btnToDisp2.Click
        Try
            If m_bBackTest OrElse m_bAlgoDefn Then
                btnApply_Click(sender, e)
            Else
                tabOptions.SelectedTab = tpgDisplay
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub btnToSubChart_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnToSubChart.Click
        Try
            ' Outside back-test mode AfterFormLoad removes the sub-chart tab and relabels this
            ' button Apply, so the text check sends the click to Apply in that case as well.
            If m_bEditing OrElse btnToSubChart.Text.ToUpper = "APPLY" Then
                btnApply_Click(sender, e)
            Else
                tabOptions.SelectedTab = tpgSubChart
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub btnToParam_Click(ByVal Sender As Object, ByVal e As System.EventArgs) Handles btnToParam.Click
        Try
            tabOptions.SelectedTab = tpgParams
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub btnApply_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnApply.Click
        Try

            ' Indicators with no price field always use the close price.
            If m_Ctls.Price Then
                m_Params.HLC = CType(DirectCast(cmbHLC.SelectedItem, clsValDescPair).Value, eHLC)
            Else
                m_Params.HLC = eHLC.Close
            End If
            ' Per is resized to the number of visible period boxes. Each box is found by name, so
            ' with Ctls.xtbs = 2 the values come from xtbPer1 and xtbPer2.
            ReDim m_Params.Per(m_Ctls.xtbs - 1)
            For ctr As Integer = 0 To m_Ctls.xtbs - 1
                Dim xtb As xtb.xtb = tpgParams.Controls("xtbPer" & (ctr + 1))
                m_Params.Per(ctr) = Conv2Sng(xtb.Text)
            Next
            ' The count check skips an empty moving-average combo, which would otherwise have no
            ' selected item to cast.
            If m_Ctls.MovAvg AndAlso cmbMA.Items.Count > 0 Then
                m_Params.MA = CType(DirectCast(cmbMA.SelectedItem, clsValDescPair).Value, eStudies)
                ' For VAM the period box is hidden in AfterFormLoad, so MAPer keeps its previous
                ' value.
                If m_IndID <> eStudies.VAM Then
                    m_Params.MAPer = xtbMAPer.Text
                End If
            End If

            ' Line properties and the sub-chart target are only collected when the display tabs
            ' are in use. The sub-chart and scale choice are set only for a new indicator, not
            ' when editing one.
            If Not m_bBackTest AndAlso Not m_bAlgoDefn Then
                GetDispProp()
                If Not m_bEditing Then
                    ' With nothing selected, the last list entry is used.
                    If clstWnd.SelectedIndex = -1 Then
                        m_Params.SubChart = clstWnd.Items.Count - 1
                    Else
                        m_Params.SubChart = clstWnd.SelectedIndex
                    End If
                    'Adjust SubChart if Volume Chart Available, since it's not included in C1FlexGrid
                    If clstWnd.Items.Count > 1 AndAlso clstWnd.Items(1).ToString = "Volume Chart" Then
                        ' Example: selected index 3 with the volume chart at index 1 gives
                        ' SubChart 2.
                        m_Params.SubChart -= 1
                    End If
                    m_Params.IndScale = (chkIndScale.CheckState = CheckState.Checked)
                End If
            End If

            ' dlgRes is set before Close so the caller sees OK once the form has closed.
            m_dlgRes = Windows.Forms.DialogResult.OK
            Me.Close()

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

#End Region

#Region " CheckBox Click "

    ''' <summary>
    ''' Handles both lines. When "equal" is checked, the down-colour box is disabled and shows the
    ''' up colour, and its own colour is parked in Tag. Unchecking restores the colour from Tag. The
    ''' Checked property is also true for the Indeterminate state, so AfterFormLoad's Indeterminate
    ''' assignment takes the first branch.
    ''' </summary>
    Private Sub chkEqTo1_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkEqTo1.CheckStateChanged, chkEqTo2.CheckStateChanged
        Try
            Dim chk As CheckBox
            Dim picDn As PictureBox 'Down Color
            Dim picUp As PictureBox 'Up Color
            Dim lblClr As Label

            If sender.Equals(chkEqTo1) Then
                chk = chkEqTo1
                picDn = picDnClr1
                picUp = picUpClr1
                lblClr = lblDnClr1
            Else
                chk = chkEqTo2
                picDn = picDnClr2
                picUp = picUpClr2
                lblClr = lblDnClr2
            End If

            With picDn
                If chk.Checked Then
                    .Enabled = False
                    'store Dn_Color
                    .Tag = .BackColor
                    .BackColor = picUp.BackColor
                    lblClr.Enabled = False
                Else
                    .Enabled = True
                    'Getting Back stored DnColor
                    .BackColor = CType(.Tag, Color)
                    lblClr.Enabled = True
                End If
            End With
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

#End Region

#Region " CheckedListBox "

    ''' <summary>
    ''' Unchecks every other entry so that at most one sub-chart is marked at a time.
    ''' </summary>
    Private Sub clstWnd_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles clstWnd.ItemCheck
        Try
            For ctr As Integer = 0 To clstWnd.Items.Count - 1
                If ctr <> e.Index Then clstWnd.SetItemCheckState(ctr, CheckState.Unchecked)
            Next
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

#End Region

#Region " Form Overrides "

    Private Sub frmOptions_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        Try
            ' The descriptions are the combo text; btnApply_Click reads the Value back as eHLC.
            Dim hlcs() As clsValDescPair = {New clsValDescPair(eHLC.Close, "Close"), _
            New clsValDescPair(eHLC.High, "High"), _
            New clsValDescPair(eHLC.Low, "Low"), _
            New clsValDescPair(eHLC.Median, "Median"), _
            New clsValDescPair(eHLC.Typical, "Typical"), _
            New clsValDescPair(eHLC.Weighted, "Weighted"), _
            New clsValDescPair(eHLC.OPEN, "Open"), _
            New clsValDescPair(eHLC.Volume, "Volume")}

            ' The combos are filled only when empty, so running Load more than once does not
            ' duplicate items. The first item is then preselected.
            If cmbHLC.Items.Count = 0 Then
                cmbHLC.Items.AddRange(hlcs)
            End If
            If cmbHLC.Items.Count > 0 Then
                cmbHLC.SelectedIndex = 0
            End If

            Dim ldss() As clsValDescPair = {New clsValDescPair(Drawing2D.DashStyle.Solid, cSolid), _
                                            New clsValDescPair(Drawing2D.DashStyle.Dot, cDot), _
                                            New clsValDescPair(Drawing2D.DashStyle.Dash, cDash), _
                                            New clsValDescPair(Drawing2D.DashStyle.DashDot, cDashDot), _
                                            New clsValDescPair(Drawing2D.DashStyle.DashDotDot, cDashDotDot)}

            If cmbStyle1.Items.Count = 0 Then
                cmbStyle1.Items.AddRange(ldss)
            End If
            If cmbStyle1.Items.Count > 0 Then
                cmbStyle1.SelectedIndex = 0
            End If
            If cmbStyle2.Items.Count = 0 Then
                cmbStyle2.Items.AddRange(ldss)
            End If
            If cmbStyle2.Items.Count > 0 Then
                cmbStyle2.SelectedIndex = 0
            End If
            ' The layout depends on Ctls, xtbProps, Params and IndID, so these must be assigned
            ' before the form loads.
            AfterFormLoad()

        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

#End Region

#Region " Public Functions "

    ''' <summary>
    ''' Rebuilds the parameter tab and display settings from the current properties. It is public so
    ''' that ReLoad can re-run it. Each visible row is placed at 16 + 27 × rows-so-far. For example,
    ''' a price combo and two periods put the labels at 16, 43 and 70 and a moving-average row at
    ''' 97, with each input box 3 pixels higher than its label.
    ''' </summary>
    Public Sub AfterFormLoad()

        Try
            ' Position Controls
            m_iCtlStartAt = 16
            m_iCtlGap = 27
            m_iCtls = 0

            'type of price hlc
            cmbHLC.Visible = m_Ctls.Price
            lblHLC.Visible = cmbHLC.Visible
            If cmbHLC.Visible Then
                lblHLC.Top = m_iCtlStartAt + m_iCtlGap * m_iCtls
                cmbHLC.Top = lblHLC.Top - 3
                m_iCtls += 1
                ' A stored HLC above zero is shown by setting the combo text to the enum member's
                ' name.
                If m_Params.HLC > 0 Then
                    cmbHLC.Text = m_Params.HLC.ToString
                End If
            End If

            ' Periods
            Dim lblPer As Label
            Dim xtbPer As xtb.xtb
            ' Period boxes and their labels are looked up by the names lblPer/xtbPer plus a
            ' 1-based index, so those controls must exist on the params tab. Each one takes its
            ' type, caption, range and default from the matching xtbProps entry.
            For ctr As Integer = 0 To m_Ctls.xtbs - 1
                lblPer = tpgParams.Controls("lblPer" & ctr + 1)
                lblPer.Visible = True
                xtbPer = tpgParams.Controls("xtbPer" & ctr + 1)
                Dim c As Integer = ctr
                xtbPer.Visible = True
                xtbPer.DataType = m_xtbProps(c).DataType
                lblPer.Text = m_xtbProps(c).Text
                xtbPer.RangeMax = m_xtbProps(c).MaxRange
                xtbPer.RangeMin = m_xtbProps(c).MinRange
                xtbPer.DefaultText = m_xtbProps(c).DefValue.ToString
                If xtbPer.Text = "" Then xtbPer.Text = xtbPer.DefaultText
                If xtbPer.DataType = xtb.xtb.eDataType.FloatType Then
                    xtbPer.DecimalPlaces = 2
                End If
                ' A stored nonzero period replaces the default text, since a Single in an If is
                ' true when it is nonzero.
                If Not IsNothing(m_Params.Per) AndAlso m_Params.Per(ctr) Then
                    xtbPer.Text = m_Params.Per(ctr).ToString
                End If
                lblPer.Top = m_iCtlStartAt + m_iCtlGap * m_iCtls
                xtbPer.Top = lblPer.Top - 3
                m_iCtls += 1
            Next

            'type or MAPeriod
            cmbMA.Visible = m_Ctls.MovAvg
            lblMA.Visible = cmbMA.Visible
            ' VAM uses a moving-average type but no moving-average period, so the period box stays
            ' hidden for it.
            xtbMAPer.Visible = cmbMA.Visible AndAlso CType(m_IndID, eStudies) <> eStudies.VAM
            If cmbMA.Visible Then
                lblMA.Top = m_iCtlStartAt + m_iCtlGap * m_iCtls
                cmbMA.Top = lblMA.Top - 3
                m_iCtls += 1
                ' The moving-average settings come from the xtbProps entry that follows the period
                ' entries.
                Dim c As Integer = m_Ctls.xtbs
                If xtbMAPer.Visible Then
                    xtbMAPer.DataType = m_xtbProps(c).DataType
                    xtbMAPer.RangeMax = m_xtbProps(c).MaxRange
                    xtbMAPer.RangeMin = m_xtbProps(c).MinRange
                    xtbMAPer.DefaultText = m_xtbProps(c).DefValue.ToString
                    If xtbMAPer.Text = "" Then xtbMAPer.Text = xtbMAPer.DefaultText
                End If
                If cmbMA.Items.Count = 0 Then
                    cmbMA.Items.AddRange(GetMAs())
                End If
                If cmbMA.Items.Count > 0 Then
                    ' Selects the position of that entry's Text inside a fixed letter string. When
                    ' the text is not found, the index is -1, which leaves no item selected.
                    cmbMA.SelectedIndex = ("SWETPWZ").IndexOf(m_xtbProps(c).Text & "")
                End If

                ' The period box sits on the same row as the type combo, so no extra row is
                ' counted.
                xtbMAPer.Top = cmbMA.Top
            End If

            ' The "=" is drawn as an image so it still shows when the checkbox is disabled.
            ChkBoxCaption(chkEqTo1, "=")
            ChkBoxCaption(chkEqTo2, "=")
            chkEqTo1.CheckState = CheckState.Indeterminate
            chkEqTo2.CheckState = CheckState.Indeterminate
            grpLine1.Enabled = m_Ctls.OutLines > 0
            grpLine2.Enabled = m_Ctls.OutLines > 1
            ' The form is clamped so its right edge stays inside the screen working area or the
            ' MDI parent. For example, X = 1700 with a 1920-pixel area and a 400-pixel form gives
            ' Left = 1520.
            If Not m_InitPosn.X = -1 Then
                Top = m_InitPosn.Y
                If MdiParent Is Nothing Then
                    Left = Math.Min(m_InitPosn.X, Screen.PrimaryScreen.WorkingArea.Width - Width)
                Else
                    Left = Math.Min(m_InitPosn.X, MdiParent.ClientRectangle.Width - Width)
                End If
            End If
            chkEqTo1.CheckState = CheckState.Indeterminate
            chkEqTo2.CheckState = CheckState.Indeterminate
            ' Uses the supplied LPs when there are any, otherwise the defaults.
            SetDispProp()

            ' Editing restores the saved values over the defaults set above and hides the
            ' sub-chart step, so Apply is reached straight from the parameter tab.
            If m_bEditing Then
                cmbHLC.SelectedItem = m_Params.HLC

                For ctr As Integer = 0 To m_Ctls.xtbs - 1
                    Dim xtb As xtb.xtb = tpgParams.Controls("xtbPer" & (ctr + 1))
                    xtb.Text = m_Params.Per(ctr).ToString
                Next
                If m_Ctls.MovAvg Then
                    cmbMA.SelectedItem = m_Params.MA
                    xtbMAPer.Text = m_Params.MAPer.ToString
                End If
                AssignDispProp()
                tabOptions.TabPages.Remove(tpgSubChart)
                btnToSubChart.Text = "Apply"
            End If

            ' Back-test and algorithm modes keep only the parameter tab. Every other mode drops
            ' the sub-chart tab and applies from the display tab.
            If m_bBackTest OrElse m_bAlgoDefn Then
                tabOptions.TabPages.Remove(tpgDisplay)
                tabOptions.TabPages.Remove(tpgSubChart)
                btnToDisp1.Text = "Apply"
            Else
                tabOptions.TabPages.Remove(tpgSubChart)
                btnToSubChart.Text = "Apply"
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Runs after the form is visible, when its final size is known. For example, a 300-pixel form
    ''' at Top 900 on a 1080-pixel screen gives 1200 &gt; 1080, so Top becomes 1080 − 300 − 30 =
    ''' 750.
    ''' </summary>
    Private Sub frmOptions_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Try
            'Ensure form does not open below the SubChart
            Dim iHt As Integer = Screen.PrimaryScreen.Bounds.Height
            If Top + Height > iHt Then
                Top = iHt - Height - 30
            End If
            Dim iWd As Integer = Screen.PrimaryScreen.Bounds.Width
            If Left + Width > iWd Then
                Left = iWd - Width - 40
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The labels act as extra click targets for their colour boxes. Only an up-colour box has a
    ''' paired checkbox, so picking a down colour never mirrors to the up box.
    ''' </summary>
    Private Sub picColor_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
                            picUpClr1.Click, picDnClr1.Click, picUpClr2.Click, picDnClr2.Click, _
                            lblDnClr1.Click, lblDnClr2.Click, lblUpClr1.Click, lblUpClr2.Click
        Try
            Dim clrD As New ColorDialog
            Dim pic As New PictureBox         'Picture Box : Up Color (either 1 or 2)
            Dim picOpp As New PictureBox    'corresponding picture box Dn color
            Dim chk As CheckBox             'corresponding CheckBox

            If TypeOf sender Is PictureBox Then
                pic = CType(sender, PictureBox)
            ElseIf sender.Equals(lblUpClr1) Then
                pic = picUpClr1
            ElseIf sender.Equals(lblDnClr1) Then
                pic = picDnClr1
            ElseIf sender.Equals(lblUpClr2) Then
                pic = picUpClr2
            ElseIf sender.Equals(lblDnClr2) Then
                pic = picDnClr2
            End If

            If pic.Equals(picUpClr1) Then
                picOpp = picDnClr1
                chk = chkEqTo1
            End If
            If pic.Equals(picUpClr2) Then
                picOpp = picDnClr2
                chk = chkEqTo2
            End If

            clrD.Color = pic.BackColor
            clrD.AllowFullOpen = True
            ' Colours change only when the dialog is confirmed. If the line's "equal" box is
            ' checked, the down box follows the new up colour and its previous colour goes to Tag,
            ' for the uncheck handler to restore.
            If clrD.ShowDialog = DialogResult.OK Then

                'set Up Color
                pic.BackColor = clrD.Color
                'set Dn Color same as Up Color if is equal to Up Color
                'chk.CheckState stores True if equal to Up Color
                If Not chk Is Nothing AndAlso chk.Checked Then
                    picOpp.Tag = picOpp.BackColor
                    picOpp.BackColor = pic.BackColor
                End If

            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

#End Region

#Region " Private Functions "

    'Place Caption on a Disabled/Pushed Button
    'is pressed
    Private Sub ButtonCaption(ByVal Btn As Button, ByVal sCaption As String)

        ' Renders the caption, centred and unwrapped, into a bitmap the size of the button and
        ' sets it as the button's image.
        Dim CaptionBmp As New Bitmap(Btn.Width, Btn.Height)
        Dim g As Graphics = Graphics.FromImage(CaptionBmp)
        Dim CenterFormat As New StringFormat
        Dim rText As Rectangle
        CenterFormat.Alignment = StringAlignment.Center
        CenterFormat.LineAlignment = StringAlignment.Center
        CenterFormat.FormatFlags = StringFormatFlags.NoWrap
        rText = New Rectangle(0, 0, Btn.Width, Btn.Height)
        g.DrawString(sCaption, New Font(Font, FontStyle.Regular), _
                     Brushes.Black, rText, CenterFormat)
        Btn.Image = CaptionBmp

    End Sub

    ''' <summary>
    ''' Same as ButtonCaption but in bold, with the text rectangle moved 1 pixel left and the result
    ''' set as the checkbox image.
    ''' </summary>
    Private Sub ChkBoxCaption(ByVal chk As CheckBox, ByVal sCaption As String)

        Dim CaptionBmp As New Bitmap(chk.Width, chk.Height)
        Dim g As Graphics = Graphics.FromImage(CaptionBmp)
        Dim CenterFormat As New StringFormat
        Dim rText As Rectangle
        CenterFormat.Alignment = StringAlignment.Center
        CenterFormat.LineAlignment = StringAlignment.Center
        CenterFormat.FormatFlags = StringFormatFlags.NoWrap
        rText = New Rectangle(-1, 0, chk.Width, chk.Height)
        g.DrawString(sCaption, New Font(Font, FontStyle.Bold), _
                     Brushes.Black, rText, CenterFormat)
        chk.Image = CaptionBmp

    End Sub

    ' All LineStyles of a particular Indicator identified by m_IndID
    Private Sub SetDispProp()
        Try
            ' Supplied line properties take priority. The defaults below are used only when LPs is
            ' empty.
            If m_aLP.Length > 0 Then
                AssignDispProp()
                Exit Sub
            End If
            'Set Default Properties
            With m_LineProp
                .Simple = True
                .UpClr = Color.Aquamarine
                .EqTo = True
                .DnClr = Color.MediumVioletRed
                .Wt = 1
                .Style = Drawing2D.DashStyle.Solid
                .PriceBased = False
                If grpLine1.Enabled Then
                    optSimple1.Checked = .Simple
                    picUpClr1.BackColor = .UpClr
                    picDnClr1.BackColor = .DnClr
                    If .EqTo Then
                        chkEqTo1.CheckState = CheckState.Checked
                    Else
                        chkEqTo1.CheckState = CheckState.Unchecked
                    End If
                    nudWt1.Value = .Wt
                    ' The style combo is indexed by the numeric DashStyle value. Solid is 0, so
                    ' the default picks the first item.
                    cmbStyle1.SelectedIndex = Conv2Int(.Style)
                    chkPriceBased1.Checked = .PriceBased
                    ' Price-and-volume indicators cannot use the simple option, so the other
                    ' option is forced on. GetDispProp also forces Simple to False for them.
                    If m_IndID = eStudies.PriceAndVolume Then
                        optSimple1.Enabled = False
                        optSimple1.Checked = False
                        optZB1.Checked = True
                    End If
                End If

                'Down Color of Second
                .DnClr = Color.Orange
                'Up Color of Second
                .UpClr = Color.Yellow
                'Set Default Properties
                If grpLine2.Enabled Then
                    optSimple2.Checked = .Simple
                    picUpClr2.BackColor = .UpClr
                    picDnClr2.BackColor = .DnClr
                    If .EqTo Then
                        chkEqTo2.CheckState = CheckState.Checked
                    Else
                        chkEqTo2.CheckState = CheckState.Unchecked
                    End If
                    nudWt2.Value = .Wt
                    cmbStyle2.SelectedIndex = Conv2Int(.Style)
                    chkPriceBased2.Checked = .PriceBased
                End If
            End With
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub AssignDispProp()
        Try

            If m_aLP.Length >= 0 Then
                Dim ctr As Integer = 0
                If grpLine1.Enabled Then
                    optSimple1.Checked = m_aLP(ctr).Simple
                    picUpClr1.BackColor = m_aLP(ctr).UpClr
                    picDnClr1.BackColor = m_aLP(ctr).DnClr
                    ' Seeds Tag so the "equal" handler has a colour to restore when the box is
                    ' unchecked.
                    picDnClr1.Tag = m_aLP(ctr).DnClr
                    If m_aLP(ctr).EqTo Then
                        chkEqTo1.CheckState = CheckState.Checked
                    Else
                        chkEqTo1.CheckState = CheckState.Unchecked
                    End If
                    nudWt1.Value = m_aLP(ctr).Wt
                    cmbStyle1.SelectedIndex = Conv2Int(m_aLP(ctr).Style)
                    chkPriceBased1.Checked = m_aLP(ctr).PriceBased
                End If
            End If

            If m_aLP.Length >= 1 Then
                Dim ctr As Integer = 1
                If grpLine2.Enabled Then
                    optSimple2.Checked = m_aLP(ctr).Simple
                    picUpClr2.BackColor = m_aLP(ctr).UpClr
                    picDnClr2.BackColor = m_aLP(ctr).DnClr
                    If m_aLP(ctr).EqTo Then
                        chkEqTo2.CheckState = CheckState.Checked
                    Else
                        chkEqTo2.CheckState = CheckState.Unchecked
                    End If
                    nudWt2.Value = m_aLP(ctr).Wt
                    cmbStyle2.SelectedIndex = Conv2Int(m_aLP(ctr).Style)
                    chkPriceBased2.Checked = m_aLP(ctr).PriceBased
                End If
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub GetDispProp()

        Try
            If grpLine1.Enabled Then
                ReDim m_aLP(0)
                Dim ctr As Integer = 0
                m_aLP(ctr).Simple = optSimple1.Checked
                m_aLP(ctr).UpClr = picUpClr1.BackColor
                m_aLP(ctr).DnClr = picDnClr1.BackColor
                m_aLP(ctr).EqTo = (chkEqTo1.CheckState = CheckState.Checked)
                m_aLP(ctr).Wt = nudWt1.Value
                ' Style comes from the selected item's DashStyle value rather than the combo
                ' index.
                m_aLP(ctr).Style = CType(DirectCast(cmbStyle1.SelectedItem, clsValDescPair).Value, Integer)
                m_aLP(ctr).PriceBased = chkPriceBased1.Checked
                If m_IndID = eStudies.PriceAndVolume Then
                    m_aLP(ctr).Simple = False
                End If
            End If

            If grpLine2.Enabled Then
                ReDim Preserve m_aLP(1)
                Dim ctr As Integer = 1
                m_aLP(ctr).Simple = optSimple2.Checked
                m_aLP(ctr).UpClr = picUpClr2.BackColor
                m_aLP(ctr).DnClr = picDnClr2.BackColor
                m_aLP(ctr).EqTo = (chkEqTo2.CheckState = CheckState.Checked)
                m_aLP(ctr).Wt = nudWt2.Value
                m_aLP(ctr).Style = CType(DirectCast(cmbStyle2.SelectedItem, clsValDescPair).Value, Integer)
                m_aLP(ctr).PriceBased = chkPriceBased2.Checked
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Hides every label, period box and combo on the params tab and then reruns AfterFormLoad, so
    ''' only the controls the current Ctls asks for become visible again.
    ''' </summary>
    Public Sub ReLoad()
        Try
            Dim ctl As Control
            For Each ctl In tpgParams.Controls
                If TypeOf ctl Is Label OrElse TypeOf ctl Is xtb.xtb _
                    OrElse TypeOf ctl Is ComboBox Then
                    ctl.Visible = False
                End If
            Next
            AfterFormLoad()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Delegate Sub dgPopSubCharts()
    Public Sub PopSubCharts()
        Try
            ' When called from another thread, the call is re-run on the UI thread through Invoke,
            ' since the list control may only be changed on its owning thread.
            If Me.InvokeRequired Then
                Me.Invoke(New dgPopSubCharts(AddressOf PopSubCharts))
            Else
                If clstWnd.Items.Count > 0 Then
                    clstWnd.Items.Clear()
                End If
                ' The list is replaced rather than appended, and the last entry is preselected,
                ' which matches the fallback btnApply_Click uses when nothing is selected.
                clstWnd.Items.AddRange(m_SubCharts)
                clstWnd.SelectedIndex = clstWnd.Items.Count - 1
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

#End Region

End Class

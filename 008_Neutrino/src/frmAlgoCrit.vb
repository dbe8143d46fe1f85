Imports ClassLibrary
Imports xCharts.mdlCommon

''' <summary>
''' One criterion of an algo definition: the study (and, for a moving-average crossover, the
''' second study) with their parameters, and the signal checked on them. Shown modeless by
''' frmAlgoDefn, which reads dlgRes, Algo and AlgoText when it closes.
''' </summary>
Public Class frmAlgoCrit

    Private m_stAlgo As Algo
    Private m_IndChkType As eIndChkType
    Private m_dlgRes As DialogResult = DialogResult.None
    ''' <summary>
    ''' Set by any edit through Changed, and cleared both when an Algo is loaded and when OK is
    ''' pressed.
    ''' </summary>
    Private m_bDirty As Boolean
    ''' <summary>
    ''' True while the setters fill the controls, so the change events they cause do not mark the
    ''' form dirty.
    ''' </summary>
    Private m_bLoading As Boolean

    Public Sub New()
        InitializeComponent()
        Dim objForm As New FormSettings.clsFormSettings
        objForm.ParentForm = Me
        objForm.FormName = Me.Name
        objForm.UserId = gblVar.UserID
        objForm.CloseOnEscapeKey = True
        ' Both lists hold the enum names, which MakeInd parses back with Enum.Parse, so the items
        ' must stay exactly those names.
        cmbStudy.Items.AddRange([Enum].GetNames(GetType(TechStudies.mdlBusLogic.eStudies)))
        cmbStudy1.Items.AddRange([Enum].GetNames(GetType(TechStudies.mdlBusLogic.eStudies)))
    End Sub

    Public Property Algo() As Algo
        Get
            Return m_stAlgo
        End Get
        Set(ByVal value As Algo)
            m_stAlgo = value
            m_bLoading = True
            ' A study without a ParamDefn counts as unset and leaves the list with no selection.
            ' CObj gives both branches of If the type Object.
            cmbStudy.SelectedItem = If(value.Ind.ParamDefn Is Nothing, Nothing, CObj(value.Ind.Study.ToString))
            txtParams.Text = value.Ind.ParamDefn & ""
            cmbStudy1.SelectedItem = If(value.Ind1.ParamDefn Is Nothing, Nothing, CObj(value.Ind1.Study.ToString))
            txtParams1.Text = value.Ind1.ParamDefn & ""
            ' Only the first rule's n values are shown, joined by commas, so n {3, 5} gives "3,5".
            ' btnOK reads them back through Nums.
            txtN.Text = If(value.al IsNot Nothing AndAlso value.al.Count > 0, String.Join(",", Array.ConvertAll(CType(value.al(0), AlgoDefn).n, Function(x) x.ToString)), "")
            m_bLoading = False
            ' Filling the controls is not an edit, and a freshly set Algo has no dialog result
            ' yet.
            m_bDirty = False
            m_dlgRes = DialogResult.None
        End Set
    End Property

    ''' <summary>
    ''' Crossover checks compare two studies, the others one.
    ''' </summary>
    Public Property IndChkType() As eIndChkType
        Get
            Return m_IndChkType
        End Get
        Set(ByVal value As eIndChkType)
            m_IndChkType = value
            m_bLoading = True
            Me.Text = "Algo Criteria - " & value.ToString
            ' Only MovingAverageCrossover uses the second study. For the other types its controls
            ' are disabled, and OK then leaves Ind1 alone.
            Dim bTwo As Boolean = (value = eIndChkType.MovingAverageCrossover)
            cmbStudy1.Enabled = bTwo
            txtParams1.Enabled = bTwo
            ' The signal list is rebuilt for each check type, which drops any earlier selection.
            cmbSignal.Items.Clear()
            Select Case value
                Case eIndChkType.PriceCrossover : cmbSignal.Items.AddRange(GetPriceCOSignals())
                Case eIndChkType.MovingAverageCrossover : cmbSignal.Items.AddRange(GetMACOSignals())
                Case eIndChkType.BandsSingal : cmbSignal.Items.AddRange(GetBandSignals())
                Case eIndChkType.OtherIndSignal : cmbSignal.Items.AddRange(GetIndSignals())
                Case eIndChkType.BreakOut : cmbSignal.Items.AddRange(GetBrkOutSignals())
            End Select
            ' The stored signal can be reselected only if Algo was set before this property,
            ' because the AlgoID is read from m_stAlgo's first rule.
            If m_stAlgo.al IsNot Nothing AndAlso m_stAlgo.al.Count > 0 Then
                For Each p As clsValDescPair In cmbSignal.Items
                    If CInt(p.Value) = CType(m_stAlgo.al(0), AlgoDefn).AlgoID Then cmbSignal.SelectedItem = p
                Next
            End If
            m_bLoading = False
        End Set
    End Property

    Public ReadOnly Property AlgoText() As String
        Get
            Return m_stAlgo.Text
        End Get
    End Property

    Public ReadOnly Property dlgRes() As DialogResult
        Get
            Return m_dlgRes
        End Get
    End Property

    Public ReadOnly Property isDirty() As Boolean
        Get
            Return m_bDirty
        End Get
    End Property

    Private Sub Changed(ByVal sender As Object, ByVal e As EventArgs) Handles cmbStudy.SelectedIndexChanged, cmbStudy1.SelectedIndexChanged, txtParams.TextChanged, txtParams1.TextChanged, cmbSignal.SelectedIndexChanged, txtN.TextChanged
        Try
            If Not m_bLoading Then m_bDirty = True
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Function MakeInd(ByVal cmb As ComboBox, ByVal txt As TextBox, ByVal stOld As Indicator) As Indicator
        ' Starting from the old indicator keeps its other fields. With no study selected, the
        ' indicator comes back unchanged.
        Dim stInd As Indicator = stOld
        If cmb.SelectedItem Is Nothing Then Return stInd
        stInd.Study = CType([Enum].Parse(GetType(TechStudies.mdlBusLogic.eStudies), cmb.SelectedItem.ToString), TechStudies.mdlBusLogic.eStudies)
        ' A blank parameter box falls back to the study name, which holds no numbers, so Per is
        ' empty before the ReDim.
        stInd.ParamDefn = If(txt.Text.Trim.Length > 0, txt.Text.Trim, cmb.SelectedItem.ToString)
        ' The numbers in the parameter text, e.g. SMA(5), are the study's periods, on the close.
        stInd.Params.Per = Nums(stInd.ParamDefn)
        ' Per is padded with zeros to at least four periods and is never cut: "SMA(5)" gives {5,
        ' 0, 0, 0}, while five numbers stay five.
        ReDim Preserve stInd.Params.Per(Math.Max(stInd.Params.Per.Length - 1, 3))
        stInd.Params.HLC = TechStudies.mdlBusLogic.eHLC.Close
        Return stInd
    End Function

    Private Function Nums(ByVal s As String) As Single()
        Dim al As New List(Of Single)
        Dim sng As Single
        ' Brackets, commas, semicolons and spaces all act as separators, and parts that are not
        ' numbers are dropped, so "MACD(12,26,9)" gives {12, 26, 9}.
        For Each sPart As String In s.Split(New Char() {"("c, ")"c, ","c, ";"c, " "c}, StringSplitOptions.RemoveEmptyEntries)
            If Single.TryParse(sPart, sng) Then al.Add(sng)
        Next
        Return al.ToArray
    End Function

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        Try
            If cmbStudy.SelectedItem Is Nothing Then
                MsgBox("Select the study to check", MsgBoxStyle.Exclamation)
                Exit Sub
            End If
            If cmbStudy1.Enabled AndAlso cmbStudy1.SelectedItem Is Nothing Then
                MsgBox("Select the study to cross", MsgBoxStyle.Exclamation)
                Exit Sub
            End If
            If cmbSignal.SelectedItem Is Nothing Then
                MsgBox("Select the signal to check", MsgBoxStyle.Exclamation)
                Exit Sub
            End If
            m_stAlgo.IndChkType = m_IndChkType
            m_stAlgo.Ind = MakeInd(cmbStudy, txtParams, m_stAlgo.Ind)
            ' With only one study in use, Ind1 keeps whatever it held before.
            If cmbStudy1.Enabled Then m_stAlgo.Ind1 = MakeInd(cmbStudy1, txtParams1, m_stAlgo.Ind1)
            ' The algo's rule list, which clsAlgo.MatchCond checks on every candle.
            Dim stAD As New AlgoDefn
            stAD.AlgoID = CInt(CType(cmbSignal.SelectedItem, clsValDescPair).Value)
            stAD.HLC = TechStudies.mdlBusLogic.eHLC.Close
            stAD.n = Nums(txtN.Text)
            ' The rule's ParamDefn joins the two studies' texts with a semicolon, for example
            ' "SMA(5);SMA(20)".
            stAD.ParamDefn = m_stAlgo.Ind.ParamDefn & If(cmbStudy1.Enabled, ";" & m_stAlgo.Ind1.ParamDefn, "")
            ' This single rule replaces any rule list held before.
            m_stAlgo.al = New ArrayList(New Object() {stAD})
            m_dlgRes = DialogResult.OK
            ' OK clears the dirty flag, so isDirty reports only edits that were never confirmed.
            m_bDirty = False
            Me.Close()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        Try
            m_dlgRes = DialogResult.Cancel
            Me.Close()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Closing with the box counts as Cancel.
    ''' </summary>
    Private Sub frmAlgoCrit_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' An explicit OK or Cancel has already set the result, and it is left as is.
            If m_dlgRes = DialogResult.None Then m_dlgRes = DialogResult.Cancel
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

End Class

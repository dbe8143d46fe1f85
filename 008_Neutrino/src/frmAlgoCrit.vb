Imports ClassLibrary
Imports xCharts.mdlCommon

''' <summary>
''' One criterion of an algo definition: the study (and, for a crossover, the second study) with
''' their parameter text. Shown modeless by frmAlgoDefn, which reads dlgRes, Algo and AlgoText
''' when it closes.
''' </summary>
Public Class frmAlgoCrit

    Private m_stAlgo As Algo
    Private m_IndChkType As eIndChkType
    Private m_dlgRes As DialogResult = DialogResult.None
    Private m_bDirty As Boolean
    Private m_bLoading As Boolean

    Public Sub New()
        InitializeComponent()
        Dim tStudy As Type = GetType(Indicator).GetField("Study").FieldType
        cmbStudy.Items.AddRange([Enum].GetNames(tStudy))
        cmbStudy1.Items.AddRange([Enum].GetNames(tStudy))
    End Sub

    Public Property Algo() As Algo
        Get
            Return m_stAlgo
        End Get
        Set(ByVal value As Algo)
            m_stAlgo = value
            m_bLoading = True
            cmbStudy.SelectedItem = If(value.Ind.ParamDefn Is Nothing, Nothing, CObj(value.Ind.Study.ToString))
            txtParams.Text = value.Ind.ParamDefn & ""
            cmbStudy1.SelectedItem = If(value.Ind1.ParamDefn Is Nothing, Nothing, CObj(value.Ind1.Study.ToString))
            txtParams1.Text = value.Ind1.ParamDefn & ""
            m_bLoading = False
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
            Me.Text = "Algo Criteria - " & value.ToString
            Dim bTwo As Boolean = value.ToString.ToUpper.Contains("CROSS")
            cmbStudy1.Enabled = bTwo
            txtParams1.Enabled = bTwo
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

    Private Sub Changed(ByVal sender As Object, ByVal e As EventArgs) Handles cmbStudy.SelectedIndexChanged, cmbStudy1.SelectedIndexChanged, txtParams.TextChanged, txtParams1.TextChanged
        If Not m_bLoading Then m_bDirty = True
    End Sub

    Private Function MakeInd(ByVal cmb As ComboBox, ByVal txt As TextBox, ByVal stOld As Indicator) As Indicator
        Dim stInd As Indicator = stOld
        If cmb.SelectedItem Is Nothing Then Return stInd
        Dim fld As Reflection.FieldInfo = GetType(Indicator).GetField("Study")
        Dim oInd As Object = stInd
        fld.SetValue(oInd, [Enum].Parse(fld.FieldType, cmb.SelectedItem.ToString))
        stInd = DirectCast(oInd, Indicator)
        stInd.ParamDefn = If(txt.Text.Trim.Length > 0, txt.Text.Trim, cmb.SelectedItem.ToString)
        Return stInd
    End Function

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        If cmbStudy.SelectedItem Is Nothing Then
            MsgBox("Select the study to check", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        If cmbStudy1.Enabled AndAlso cmbStudy1.SelectedItem Is Nothing Then
            MsgBox("Select the study to cross", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        m_stAlgo.IndChkType = m_IndChkType
        m_stAlgo.Ind = MakeInd(cmbStudy, txtParams, m_stAlgo.Ind)
        If cmbStudy1.Enabled Then m_stAlgo.Ind1 = MakeInd(cmbStudy1, txtParams1, m_stAlgo.Ind1)
        m_dlgRes = DialogResult.OK
        m_bDirty = False
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        m_dlgRes = DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Closing with the box counts as Cancel.
    ''' </summary>
    Private Sub frmAlgoCrit_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        If m_dlgRes = DialogResult.None Then m_dlgRes = DialogResult.Cancel
    End Sub

End Class

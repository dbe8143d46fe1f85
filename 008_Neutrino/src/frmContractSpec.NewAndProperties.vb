Imports xComms.xCOMStructures
Imports xComms
Imports ClassLibrary.mdlCommon
Imports ClassLibrary.DBCommon
Imports System.Data.SqlClient
Imports System.Drawing.Drawing2D


Partial Public Class frmContractSpec
    Inherits System.Windows.Forms.Form

    Public Sub New(ByVal rect As Rectangle)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        ' Apply settings for Sub Window...
        Dim _FSettings As New FormSettings.clsFormSettings
        With _FSettings
            .ParentForm = Me
            .FormName = Name
            .UserId = gblVar.UserID
            .Location = rect.Location
            If Not rect.Size.IsEmpty Then
                ' rect.Size is taken as the outer window size, so the border and title bar
                ' thickness is subtracted. For example, a Size of 300x200 with a ClientSize of
                ' 284x161 gives a frame of 16x39, so a rect of 400x300 becomes a ClientSize of
                ' 384x261. An empty size keeps the designer size.
                .ClientSize = rect.Size - (Size - ClientSize)
            End If
        End With
     
        ' ToArgb compares the colour values only. Plain Color equality also compares names, so a
        ' black made with FromArgb would not match Color.Black.
        If gBrokerRights.ColorScheme.ToArgb = Color.Black.ToArgb Then
            Me.BackColor = Color.FromArgb(90, 90, 90)
            Me.ForeColor = Color.LightSteelBlue
        End If
    End Sub

#Region "Properties"
    Public Property Symbol() As String
        Get
            Return m_sSymbol
        End Get
        Set(ByVal Value As String)
            m_sSymbol = Value
        End Set
    End Property

    Public Property UnderlyingToken() As UInt32
        Get
            Return m_iUnderlyingToken
        End Get
        Set(ByVal Value As UInt32)
            m_iUnderlyingToken = Value
        End Set
    End Property

    Public Property Token() As UInt32
        Get
            Return m_iToken
        End Get
        Set(ByVal Value As UInt32)
            If Not m_iToken = Value Then
                m_iToken = Value
            End If
        End Set
    End Property

    Public Property ExchType() As String
        Get
            Return m_sExchType
        End Get
        Set(ByVal Value As String)
            m_sExchType = Value
        End Set
    End Property


    ''' <summary>
    ''' These defaults match the non-"N"/"U" branch of SetPref.
    ''' </summary>
    Private m_AMTFRMT As String = "#,##0.00"
    Private m_DivideBy As Integer = 1
    ''' <summary>
    ''' This reads Exchange and ExchType as they are at call time. Changing either property later
    ''' has no effect until this runs again.
    ''' </summary>
    Private Sub SetPref()
        Try
            ' Only the "N" exchange with type "U" gets four decimals and a divisor of 100. For
            ' example, 12345 is shown as "123.4500". Every other combination, including Nothing,
            ' gets the defaults.
            If m_sExch = "N" AndAlso m_sExchType = "U" Then
                m_AMTFRMT = "#,##0.0000"
                m_DivideBy = 100
            Else
                m_AMTFRMT = "#,##0.00"
                m_DivideBy = 1
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Property Exchange() As String
        Get
            Return m_sExch
        End Get
        Set(ByVal Value As String)
            m_sExch = Value
        End Set
    End Property
#End Region
  
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        'WM_CLOSE=0x10
        Try
            ' WM_CLOSE turns off validation on the focused control, so a failing Validating
            ' handler cannot block closing the window.
            If (m.Msg = &H10 And Not (IsNothing(Me.ActiveControl))) Then
                Me.ActiveControl.CausesValidation = False
            End If
            MyBase.WndProc(m)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Protected Overloads Overrides Function ProcessDialogKey(ByVal keyData As Keys) As Boolean
        Try
            ' Escape closes the window the same way the close button does. Returning True stops
            ' the key from being processed any further.
            If keyData = Keys.Escape Then
                If Not Me.ActiveControl Is Nothing Then Me.ActiveControl.CausesValidation = False
                btnClose_Click(Me, New System.EventArgs)
                Return True
            Else
                Return MyBase.ProcessDialogKey(keyData)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        ' This is reached only when an exception was logged, so the key is then reported as
        ' unhandled.
        Return False
    End Function

#Region "Controls Locking"

    Private bSkipValidation As Boolean = False

    ''' <summary>
    ''' bSkipValidation is True only while the pointer is over btnClose or Button1. The flag is set
    ''' before a click moves focus and fires validation.
    ''' </summary>
    Private Sub btnClose_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.MouseEnter, Button1.MouseEnter
        Try
            bSkipValidation = True
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub btnClose_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.MouseLeave, Button1.MouseLeave
        Try
            bSkipValidation = False
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
#End Region

End Class

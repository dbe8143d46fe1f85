' Sets up the bulk order form's shared settings helper and lets the user choose and upload an
' order file. The constructor binds m_objFS to this form and subscribes AfterFormLoad to the
' helper's event. The select button opens a dialog that starts in the folder of the path already
' typed. The upload button hands that path to ProcessFile. Each handler logs exceptions instead of
' letting them escape.
Imports GalneVex
Imports ClientServer
Imports System.Math
Imports DevExpress.XtraEditors.Repository
Imports Microsoft.Office.Interop.Excel
Imports ClassLibrary
Imports CollectionMgmt
Imports GridSettings
Imports FormSettings
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraEditors

Partial Public Class frmBulkOrder
    Inherits System.Windows.Forms.Form

    Public Sub New()
        Dim vException As Exception

        Try
            ' This call is required by the Windows Form Designer.
            InitializeComponent()

            m_objFS.ParentForm = Me
            m_objFS.FormName = Me.Name
            m_objFS.UserId = mdlCommon1.gblVar.UserID
            m_objFS.CloseOnEscapeKey = True
            ' AfterFormLoad runs when the helper raises its event, not from the form's own Load
            ' event.
            AddHandler m_objFS.AfterFormLoad, AddressOf AfterFormLoad

        Catch vException
            ClassLibrary.mdlCommon.ErrorLog(vException)
        End Try
    End Sub
    ''' <summary>
    ''' The field initializer runs before the constructor body, so m_objFS already exists when it is
    ''' configured.
    ''' </summary>
    Private m_objFS As New FormSettings.clsFormSettings


    Private m_bDiscQtyChgdByUser As Boolean = False  'to capture whether the disclosed quantity is changed by the user or changed pragmatically
    Private m_sRateFormat As String = "#.00"


    Private Sub btnSelectFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectFile.Click
        'Opens the fileDialog. 
        Dim vException As Exception
        Dim nLastIndex As Integer
        Try
            Dim OFD As New OpenFileDialog
            Dim SrcFile As String = Me.txtFile.Text
            Dim FileName As String

            FileName = String.Empty
            'Seperating the FileName from the SecFile Path
            If Not (SrcFile = String.Empty OrElse Not SrcFile.Contains("\")) Then
                nLastIndex = SrcFile.LastIndexOf("\")
                FileName = SrcFile.Substring(nLastIndex + 1)
                SrcFile = SrcFile.Substring(0, nLastIndex)
                OFD.InitialDirectory = SrcFile
            End If

            OFD.Filter = "CSV files (*.csv)|*.csv|TXT files (*.txt)|*.txt|All files (*.*)|*.*"

            ' The text box changes only on OK, so cancelling keeps the previous path.
            If OFD.ShowDialog = Windows.Forms.DialogResult.OK Then
                Me.txtFile.Text = OFD.FileName
            End If

        Catch vException
            ClassLibrary.mdlCommon.ErrorLog(vException)
        End Try

    End Sub

    Private Sub btnUploadFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUploadFile.Click
        Dim vException As Exception

        Try
            ' The text is passed as it stands, including a path typed by hand.
            ProcessFile(Me.txtFile.Text)

        Catch vException
            ClassLibrary.mdlCommon.ErrorLog(vException)
        End Try
    End Sub
End Class

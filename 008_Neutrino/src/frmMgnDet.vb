' Shows a client's scripwise margin rows in a grid. The constructor sets up the form and grid
' settings helpers and defers the first request and header setup until the grid helper raises
' AfterFormLoad. Results come back through DisplayDet, which may be called off the UI thread; it
' marshals itself onto the UI thread, drops results for other clients and refills the grid.
' FromMgnSumm decides whether the form's own ClientCode or the global client code is used, so it
' should be set before ClientCode.
Imports System.Windows.Forms
Imports ClassLibrary
Imports ClassLibrary.mdlCommon

Imports FormSettings.clsFormSettings
Imports GridSettings.clsGridSettings

Public Class frmMgnDet

    ''' <summary>
    ''' Grid settings helper: configured in the constructor, and DisplayDet calls it to recompute
    ''' totals after each refill.
    ''' </summary>
    Private m_objGS As New GridSettings.clsGridSettings

    ''' <summary>
    ''' Column keys. DisplayDet writes each record field into the column with these names, so they
    ''' must match the grid's column names.
    ''' </summary>
    Private Const cTOKEN As String = "Token"
    Private Const cSYMBOL As String = "Symbol"
    Private Const cMBPOCASH As String = "MBPOCash"
    Private Const cMBPOFNO As String = "MBPOFNO"
    Private Const cMBPOOTH As String = "MBPOOth"
    Private Const cMBOPCASH As String = "MBOPCash"
    Private Const cMBOPFNO As String = "MBOPFNO"
    Private Const cMBOPOTH As String = "MBOPOth"
    Private Const cACTMGN As String = "ActMgn"
    Private Const cCONCMGN As String = "ConcMgn"
    Private Const cCONCDIFF As String = "ConcDiff"

    Private m_sClientCode As String = String.Empty

    Public Property ClientCode() As String
        Get
            Return m_sClientCode
        End Get
        Set(ByVal value As String)
            ' Only a changed code starts a request, so assigning the same code again does nothing.
            ' The request uses the current FromMgnSumm value.
            If value <> m_sClientCode Then
                m_sClientCode = value
                RequestMargin(m_sClientCode, GalneVex.Custom.ExchSegment.All, m_bFromMgnSumm)
            End If
        End Set
    End Property

    ''' <summary>
    ''' When true, requests, caption and result filtering use this form's ClientCode instead of the
    ''' global client code.
    ''' </summary>
    Private m_bFromMgnSumm As Boolean
    Public Property FromMgnSumm() As Boolean
        Get
            Return m_bFromMgnSumm
        End Get
        Set(ByVal value As Boolean)
            m_bFromMgnSumm = value
        End Set
    End Property
    Public Sub New(ByVal rect As Rectangle)

        ' Required by the Windows Form Designer
        InitializeComponent()

        Dim objFS As New FormSettings.clsFormSettings()
        objFS.ParentForm = Me
        objFS.FormName = Me.Name
        objFS.UserId = gblVar.UserID
        objFS.Location = rect.Location

        objFS.CloseOnEscapeKey = True

        'set the width and height!
        If Not rect.Size.IsEmpty Then
            ' Converts the requested outer size to a client size by subtracting the border and
            ' title difference. For example, a 400x300 rect on a 300x200 form whose client area is
            ' 284x161 gives a client size of 384x261.
            objFS.ClientSize = rect.Size - (Me.Size - Me.ClientSize)
        End If

        If gBrokerRights.ColorScheme.ToArgb = Color.Black.ToArgb Then
            Me.BackColor = Color.FromArgb(90, 90, 90)
            Me.ForeColor = Color.LightSteelBlue
        End If

        m_objGS.ParentForm = Me
        m_objGS.GridName = "MgnInfoDet"
        m_objGS.Grid = cfgMargin
        m_objGS.UserId = gblVar.UserID

        ' Loading data and labelling headers wait until the grid settings helper has applied its
        ' layout.
        AddHandler m_objGS.AfterFormLoad, AddressOf AfterFormLoad
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Try
            Me.Close()
        Catch exp As Exception
            ErrorLog(exp)
        End Try
    End Sub


    Private Sub AfterFormLoad()
        Try
            If m_bFromMgnSumm Then
                ReqMgnDet(m_sClientCode)
            Else
                ReqMgnDet(gblVar.ClientCode)
            End If

            cfgMargin.ContextMenuStrip.Renderer = New clsMenuRenderer(gBrokerRights.ColorScheme)

            cfgMargin.Styles.Normal.WordWrap = True
            cfgMargin.AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.Spill
            ' Row 0 may merge its cells. Spill lets header text extend into the empty neighbouring
            ' cells of that row.
            cfgMargin.Rows(0).AllowMerging = True

            Dim sHeaders() As String = New String() {"Cash", "Derivatives", "Other"}
            ' Labels header row 1 for two groups of three columns, 3–5 and 6–8. For example, index
            ' 1 writes "Derivatives" into columns 4 and 7.
            For iRowIdx As Integer = 0 To sHeaders.Length - 1
                cfgMargin.Rows(1)(iRowIdx + 3) = sHeaders(iRowIdx)
                cfgMargin.Rows(1)(iRowIdx + 6) = sHeaders(iRowIdx)
            Next

            ' Centres the top header across both groups, columns 3 through 8.
            Dim objRng As C1.Win.C1FlexGrid.CellRange = cfgMargin.GetCellRange(0, 3, 0, 8)
            objRng.StyleNew.TextAlign = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
        Catch exp As Exception
            ErrorLog(exp)
        End Try
    End Sub

    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        Try
            If m_bFromMgnSumm Then
                ReqMgnDet(m_sClientCode)
            Else
                ReqMgnDet(gblVar.ClientCode)
            End If
        Catch exp As Exception
            ErrorLog(exp)
        End Try
    End Sub

    Private Delegate Sub dgDisplayDet(ByVal stMgnDet() As GalneVex.Custom.MgnDetScripWise, ByVal sClCd As String)

    Public Sub DisplayDet(ByVal stMgnDet() As GalneVex.Custom.MgnDetScripWise, ByVal sClCd As String)
        Try
            If InvokeRequired = True Then
                Invoke(New dgDisplayDet(AddressOf DisplayDet), New Object() {stMgnDet, sClCd})
            Else
                ' Results for another client are ignored unless the form came from the summary. A
                ' global code of "OWN" accepts results whose client code equals the user ID.
                If gblVar.ClientCode <> sClCd AndAlso Not (gblVar.ClientCode = "OWN" AndAlso gblVar.UserID = sClCd) AndAlso m_bFromMgnSumm = False Then
                    Exit Sub
                End If

                If m_bFromMgnSumm Then
                    Me.Text = "Scripwise Margin for " & m_sClientCode
                Else
                    Me.Text = "Scripwise Margin for " & gblVar.ClientCode
                End If

                Dim objCfg As C1.Win.C1FlexGrid.C1FlexGrid = cfgMargin
                Me.Cursor = Cursors.WaitCursor

                ' Dropping to the fixed rows first discards old data rows, then the grid is sized
                ' to one row per record.
                objCfg.Rows.Count = objCfg.Rows.Fixed
                objCfg.Rows.Count = objCfg.Rows.Fixed + stMgnDet.Length
                Dim iRwIdx As Integer = objCfg.Rows.Fixed

                objCfg.Redraw = False

                For iIdx As Integer = 0 To stMgnDet.Length - 1
                    ' An empty symbol ends filling. Rows already allocated past that point stay
                    ' blank.
                    If stMgnDet(iIdx).Symbol = "" Then Exit For

                    With objCfg.Rows(iIdx + iRwIdx)
                        .Item(cTOKEN) = stMgnDet(iIdx).Token
                        .Item(cSYMBOL) = stMgnDet(iIdx).Symbol
                        .Item(cMBPOCASH) = stMgnDet(iIdx).MBPOCash
                        .Item(cMBPOFNO) = stMgnDet(iIdx).MBPOFno
                        .Item(cMBPOOTH) = stMgnDet(iIdx).MBPOOth
                        .Item(cMBOPCASH) = stMgnDet(iIdx).MBOPCash
                        .Item(cMBOPFNO) = stMgnDet(iIdx).MBOPFno
                        .Item(cMBOPOTH) = stMgnDet(iIdx).MBOPOth
                        .Item(cACTMGN) = stMgnDet(iIdx).ActMgn
                        .Item(cCONCMGN) = stMgnDet(iIdx).ConcMgn
                        .Item(cCONCDIFF) = stMgnDet(iIdx).ConcDiff
                        ' Rows with token 0 get a grey background. Other rows have their style
                        ' cleared so a reused row does not keep the grey.
                        If stMgnDet(iIdx).Token = 0 Then
                            .StyleNew.BackColor = Color.FromArgb(180, 180, 180)
                        Else
                            .Style = Nothing
                        End If
                    End With
                Next
                Me.Cursor = Cursors.Default
                ' Totals are recomputed once all rows are filled, while redraw is still off.
                m_objGS.UpdateTotals(0)
                objCfg.Redraw = True
                objCfg = Nothing
            End If
        Catch exp As Exception
            ErrorLog(exp)
            ' Restores the cursor and redraw after a failure. The grid is touched only when
            ' already on the UI thread.
            Me.Cursor = Cursors.Default
            If Not InvokeRequired Then cfgMargin.Redraw = True
        End Try
    End Sub
End Class

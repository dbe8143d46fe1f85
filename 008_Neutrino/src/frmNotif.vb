' Shows market-call notifications in a grid, one row per call key, and hosts a button beside each
' call that offers an order action. The constructor positions and sizes the form and registers
' AfterFormLoad with the grid-settings helper, which then loads every call already held in
' g_oNotifs. Later calls arrive through NewNotif or AddUpd, which can be called from any thread
' and update or add rows, keyed by the hidden Key column. The m_BSBtns collection holds the hosted
' buttons, and every grid resize or scroll re-aligns them. A button click stores the call's token
' in HotToken and opens an order form.
Imports System.Windows.Forms
Imports GridSettings.clsGridSettings
Imports FormSettings.clsFormSettings
Imports C1.Win.C1FlexGrid
Imports ClassLibrary.mdlCommon
Imports GalneVex.Custom

Public Class frmNotif
    Private m_objFS As New FormSettings.clsFormSettings
    Private m_objGS As New GridSettings.clsGridSettings
    ''' <summary>
    ''' Hosted buttons keyed by call key; UpdateBtnPosn walks this collection to keep each button
    ''' over its cell.
    ''' </summary>
    Private m_BSBtns As New Collection
    ''' <summary>
    ''' Token of the call whose button was last clicked; it is set before OpenOrderForm runs, so
    ''' HotToken already returns it during that call.
    ''' </summary>
    Private m_HotToken As UInteger
    Public ReadOnly Property HotToken() As UInteger
        Get
            Return m_HotToken
        End Get
    End Property

    Private Const cMSG As String = "Message"
    Private Const cBS As String = "BuySell"
    Private Const cCALLDTTM As String = "CallDtTm"
    Private Const cKEY As String = "Key"

    Public Sub New(ByVal rect As Rectangle)
        InitializeComponent()

        m_objFS.ParentForm = Me
        m_objFS.FormName = Me.Name
        m_objFS.UserId = gblVar.UserID
        m_objFS.Location = rect.Location
        m_objFS.CloseOnEscapeKey = True
        ' The requested rect is an outer size, so the border (Size minus ClientSize) is taken off.
        ' For example, rect 400x300 with a 416x339 form whose client area is 400x300 gives a
        ' border of 16x39 and a client size of 384x261. An empty size keeps the saved or default
        ' size.
        If Not rect.Size.IsEmpty Then
            m_objFS.ClientSize = System.Drawing.Size.Subtract(rect.Size, System.Drawing.Size.Subtract(Me.Size, Me.ClientSize))
        End If

        ' A black colour scheme gets a dark grey background with light text instead of the default
        ' colours.
        If gBrokerRights.ColorScheme.ToArgb = Color.Black.ToArgb Then
            Me.BackColor = Color.FromArgb(90, 90, 90)
            Me.ForeColor = Color.LightSteelBlue
        End If

        m_objGS.ParentForm = Me
        m_objGS.GridName = "Notif"
        m_objGS.Grid = cfgNotif
        m_objGS.UserId = gblVar.UserID
        AddHandler m_objGS.AfterFormLoad, AddressOf AfterFormLoad
    End Sub

    Private Sub btnClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim oBtn As System.Windows.Forms.Button = CType(sender, System.Windows.Forms.Button)
            Dim oHostBtn As HostedButton = CType(oBtn.Tag, HostedButton)
            Dim oRow As Row = oHostBtn.Row
            ' Each row's UserData holds the MktCall written by AddUpd, so the button's row leads
            ' back to the full call.
            Dim oCall As MktCall = CType(oRow.UserData, MktCall)
            Me.m_HotToken = oCall.Token
            OpenOrderForm(Me, oCall.RevOrdType, New Rectangle(0, 0, 0, 0), False)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub cfgNotif_AfterResizeRowCol(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles cfgNotif.AfterResizeColumn, cfgNotif.AfterResizeRow
        Me.UpdateBtnPosn()
    End Sub

    Private Sub cfgNotif_AfterScroll(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RangeEventArgs) Handles cfgNotif.AfterScroll
        Me.UpdateBtnPosn()
    End Sub

    Private Sub cfgNotif_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles cfgNotif.RegionChanged, cfgNotif.Resize
        Me.UpdateBtnPosn()
    End Sub

    Private Sub AfterFormLoad()
        Try

            ' No fixed header rows, and all rows are cleared, so the grid holds only call rows.
            cfgNotif.Rows.Fixed = 0
            cfgNotif.Rows.Count = 0
            cfgNotif.Cols(cCALLDTTM).DataType = GetType(System.DateTime)
            cfgNotif.Cols(cCALLDTTM).Format = "dd-MMM-yy HH:mm:ss"
            cfgNotif.Cols(cCALLDTTM).StyleNew.Font = New System.Drawing.Font(cfgNotif.Font.FontFamily, 9.0!, FontStyle.Regular, GraphicsUnit.Pixel)
            cfgNotif.Styles.Normal.WordWrap = True
            cfgNotif.AllowResizing = AllowResizingEnum.Rows

            ' add notifs
            Dim aCalls() As MktCall = g_oNotifs.GetAllMktCalls
            If aCalls.Length > 0 Then
                cfgNotif.Redraw = False
                For Each oCall As MktCall In aCalls
                    AddUpd(oCall)
                Next
                ' Sorting descending on call time puts the newest call at the top. Redraw is
                ' switched off during the bulk add so the grid repaints once.
                cfgNotif.Sort(SortFlags.Descending, cfgNotif.Cols(cCALLDTTM).Index)
                cfgNotif.Redraw = True
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub UpdateBtnPosn()
        Try
            For Each oBtn As HostedButton In Me.m_BSBtns
                oBtn.UpdatePosition()
            Next
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Delegates used with Invoke to run NewNotif and AddUpd on the form's UI thread when a caller
    ''' is on another thread.
    ''' </summary>
    Private Delegate Sub dgNewNotif(ByVal stCall As MktCall)
    Public Sub NewNotif(ByVal stCall As MktCall)
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New dgNewNotif(AddressOf NewNotif), New Object() {stCall})
            Else
                cfgNotif.Redraw = False
                AddUpd(stCall)

                ' The grid is re-sorted after each arrival so a new call takes its place by time
                ' rather than staying at the bottom.
                cfgNotif.Sort(SortFlags.Descending, cfgNotif.Cols(cCALLDTTM).Index)

                cfgNotif.Redraw = True
                cfgNotif.Refresh()
                Me.Refresh()
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Delegate Sub dgAddUpd(ByVal stCall As MktCall)
    Public Sub AddUpd(ByVal stCall As MktCall)
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New dgAddUpd(AddressOf AddUpd), New Object() {stCall})
            Else
                cfgNotif.Redraw = False

                ' Searches the Key column from row 0 without wrapping, and gets -1 when no row
                ' holds this key. A match updates that row in place, so a repeated key never makes
                ' a second row.
                Dim lRow As Integer = cfgNotif.FindRow(CObj(stCall.Key), 0, cfgNotif.Cols(cKEY).Index, False)
                Dim oRow As Row
                Dim bAdded As Boolean
                If lRow = -1 Then
                    oRow = cfgNotif.Rows.Add()
                    bAdded = True
                    lRow = oRow.Index
                Else
                    oRow = cfgNotif.Rows(lRow)
                End If
                oRow(cMSG) = stCall.Msg
                Dim sBS As String = stCall.BtnCaption
                ' A button is made only for a newly added row with a non-empty caption, so
                ' updating an existing key neither duplicates nor removes its button.
                If Not sBS = String.Empty AndAlso bAdded Then
                    Dim oBtn As New System.Windows.Forms.Button
                    AddHandler oBtn.Click, AddressOf Me.btnClick
                    Dim sKey As String = stCall.Key
                    Me.m_BSBtns.Add(New HostedButton(cfgNotif, oBtn, oRow.Index, cfgNotif.Cols(cBS).Index, sBS, True, stCall.Token, stCall.BtnForeColor, stCall.BtnBackColor), sKey)
                End If
                oRow(cCALLDTTM) = stCall.CallDtTm
                oRow(cKEY) = stCall.Key
                oRow.UserData = stCall
                ' Word wrap is on, so the row height is refitted to the new message text, and the
                ' buttons are then re-aligned to the changed layout.
                cfgNotif.AutoSizeRow(lRow)
                Me.UpdateBtnPosn()
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
End Class

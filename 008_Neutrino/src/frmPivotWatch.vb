' Shows pivot support and resistance levels for a chosen stock list in a grid. A button click
' loads the stock list through clsSL, turns the selected entry into an array of tokens and passes
' it to RequestPivotWatch. The DispData overloads then fill the grid: the array version resets the
' data rows and hands each item to the single-row version with its row index. Both overloads
' re-enter themselves on the UI thread through Invoke when called from another thread. The
' constructor applies form and grid settings using the caller's rectangle and the current user.
Imports GalneVex.Custom
Imports GalneVex
Imports ClassLibrary.mdlCommon
Imports mdlCommon1.gblVar
Imports CollectionMgmt

Public Class frmPivotWatch

#Region "Delegates"
    ''' <summary>
    ''' Lets the array DispData overload call itself again on the form's UI thread.
    ''' </summary>
    Private Delegate Sub dgDispData(ByVal aData() As PivotWatchDet)

    ''' <summary>
    ''' Same role for the single-row DispData overload, carrying the target row as well.
    ''' </summary>
    Private Delegate Sub dgDispData1(ByVal Data As PivotWatchDet, ByVal iRow As Integer)
#End Region

#Region "Constant Declarations"
    ''' <summary>
    ''' Column keys for the grid rows; each value must match a column Name in cfgPivotWatch.
    ''' </summary>
    Const cTOKEN As String = "Token"
    Const cSCRIPNAME As String = "ScripName"
    Const cPCLOSE As String = "PClose"
    Const cLASTRATE As String = "LastRate"
    Const cSUPPORT3 As String = "Support3"
    Const cSUPPORT2 As String = "Support2"
    Const cSUPPORT1 As String = "Support1"
    Const cPIVOT As String = "Pivot"
    Const cMIDPOINT As String = "MidPoint"
    Const cRESIST1 As String = "Resist1"
    Const cRESIST2 As String = "Resist2"
    Const cRESIST3 As String = "Resist3"
    Const cRANK As String = "Rank"
#End Region


#Region "Member Variable Declaration"
    ''' <summary>
    ''' Per-user stock list file, handed to clsSL together with the default list below.
    ''' </summary>
    Private m_sStkListFile As String = Application.StartupPath & "\" & mdlCommon1.gblVar.UserID & "\StockList.dat"
    Private m_sDefStkList As String = Application.StartupPath & "\DefaultStockList.dat"
    Private m_aTokens() As UInteger
    ''' <summary>
    ''' Created on the first button click and reused on later clicks.
    ''' </summary>
    Private m_objSL As clsSL
#End Region

    Public Sub New(ByVal rect As Rectangle)
        InitializeComponent()
        Dim objForm As New FormSettings.clsFormSettings

        'set form settings
        With objForm
            .ParentForm = Me

            .FormName = Me.Name

            .Location = rect.Location

            If rect.Size.IsEmpty = False Then
                ' rect.Size is an outer size, so the border (Size minus ClientSize) is removed: a
                ' 400x300 rect with a 16x39 border gives a 384x261 client area.
                .ClientSize = Size.Subtract(rect.Size, Size.Subtract(Size, ClientSize))
            End If

            ' ToArgb is compared because Color equality also weighs whether a color is named.
            If gBrokerRights.ColorScheme.ToArgb = Color.Black.ToArgb Then
                Me.BackColor = Color.FromArgb(90, 90, 90)
                Me.ForeColor = Color.LightSteelBlue
            End If

            .UserId = gblVar.UserID

        End With
        Dim objGrid As New GridSettings.clsGridSettings
        'set grid settings
        With objGrid
            .ParentForm = Me

            .GridName = "PivotWatch"

            .Grid = cfgPivotWatch

            .UserId = gblVar.UserID

            .CloseOnEscapeKey = True
        End With


    End Sub

    Private Sub btnSelGrp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelGrp.Click
        Try
            If m_objSL Is Nothing Then
                m_objSL = New clsSL(m_sStkListFile, m_sDefStkList)
            End If
            m_objSL.DialogTitle = "StockList"
            m_objSL.ColumnName = "Stock List Name"

            m_objSL.LoadList()
            ' With no selected key nothing is requested and the label keeps its text.
            If m_objSL.SelectedKey <> String.Empty Then
                Dim oPrdCode As Object = m_objSL.GetValue(m_objSL.SelectedKey)
                Dim aScrips() As UInteger = New UInteger() {}
                ' The stored value is either a UInteger array used as is, or a String array whose
                ' entries are converted one by one.
                If TypeOf (oPrdCode) Is UInteger() Then
                    aScrips = DirectCast(oPrdCode, UInteger())
                    RequestPivotWatch(aScrips)
                ElseIf TypeOf (oPrdCode) Is String() Then
                    Dim astrScrips() As String = DirectCast(oPrdCode, String())
                    For Each strScrip As String In astrScrips
                        'get ScripCode
                        Select Case Conv2Int(strScrip)
                            ' Entries converting to at least 999999000 are used directly as
                            ' tokens.
                            Case Is >= 999999000 'MCX Scrip
                                ' The array grows by one slot per accepted entry.
                                ReDim Preserve aScrips(aScrips.Length)
                                aScrips(aScrips.Length - 1) = Conv2UInt(strScrip)
                            ' For "AB|GOLD" the segment characters are "A" and "B" and the
                            ' underlying is "GOLD"; without "|" the whole string is used. The
                            ' token of the first expiry is kept, and entries with no expiries are
                            ' dropped.
                            Case Else           'Commodity Fut spread
                                Dim sSeg As String = strScrip.Substring(0, 1)
                                Dim sMCSeg As String = strScrip.Substring(1, 1)
                                Dim eExchSeg As Custom.ExchSegment = GetSegment(sSeg, sMCSeg)
                                Dim sUnd As String = strScrip.Substring(strScrip.IndexOf("|") + 1)
                                Dim aExps() As String = g_objScripMaster.GetExpiries(eExchSeg, sUnd, "XX", False)
                                If aExps.Length > 0 Then
                                    Dim uToken As UInteger = g_objScripMaster.GetToken(eExchSeg, sUnd, "XX", aExps(0), "")
                                    ReDim Preserve aScrips(aScrips.Length)
                                    aScrips(aScrips.Length - 1) = uToken
                                End If
                        End Select
                    Next
                    RequestPivotWatch(aScrips)
                End If
                ' The label shows the selected key after the request is made.
                lblGroup.Text = m_objSL.SelectedKey
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub frmPivotWatch_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub DispData(ByVal aData() As Custom.PivotWatchDet)
        Try
            If Me.InvokeRequired Then
                Dim dg As New dgDispData(AddressOf DispData)
                Me.Invoke(dg, New Object() {aData})
            Else
                With cfgPivotWatch
                    Dim intFixed As Integer = .Rows.Fixed
                    ' Cutting back to the fixed rows clears earlier data, then one row per item is
                    ' added; with one fixed row, item 0 goes to row 1.
                    .Rows.Count = intFixed
                    .Rows.Count = .Rows.Count + aData.Length 'equal size of array
                    For indx As Integer = 0 To aData.Length - 1
                        DispData(aData(indx), indx + intFixed)
                    Next
                End With
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub DispData(ByVal Data As PivotWatchDet, Optional ByVal iRow As Integer = -1)
        Try
            If Me.InvokeRequired Then
                Dim dg As New dgDispData1(AddressOf DispData)
                Me.Invoke(dg, New Object() {Data, iRow})
            Else
                ' Rows are written only once the grid's third column has a Name.
                If cfgPivotWatch.Cols.Item(2).Name <> "" Then
                    If iRow = -1 Then
                        ' With the default -1, the row is found by matching the Token column from
                        ' the first data row; a not-found result fails the range check below and
                        ' the update is skipped.
                        iRow = cfgPivotWatch.FindRow(Data.Token.ToString, cfgPivotWatch.Rows.Fixed, cfgPivotWatch.Cols(cTOKEN).Index, False, True, False)
                    End If
                    If iRow >= cfgPivotWatch.Rows.Fixed AndAlso iRow < cfgPivotWatch.Rows.Count Then
                        With cfgPivotWatch.Rows.Item(iRow)
                            .Item(cTOKEN) = Data.Token
                            ' The name is looked up from the scrip master on each update rather
                            ' than taken from Data.
                            .Item(cSCRIPNAME) = g_objScripMaster.GetNameWithExpiry(Data.Token)
                            .Item(cPCLOSE) = Data.PrevClose
                            .Item(cLASTRATE) = Data.LastRate
                            .Item(cSUPPORT3) = Data.Support3
                            .Item(cSUPPORT2) = Data.Support2
                            .Item(cSUPPORT1) = Data.Support1
                            .Item(cPIVOT) = Data.PivotPoint
                            .Item(cMIDPOINT) = Data.MidPoint
                            .Item(cRESIST1) = Data.Resist1
                            .Item(cRESIST2) = Data.Resist2
                            .Item(cRESIST3) = Data.Resist3
                            .Item(cRANK) = Data.Rank
                        End With
                    End If
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

End Class

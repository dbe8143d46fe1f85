' Collects the state of the main window's child forms into key/value entries for a saved
' workspace, reads a saved workspace file back, and keeps index, advance/decline and message
' displays on the main window current. GetDet2Save turns one child form into entries and calls
' itself for each page of a tab host, sharing the chart and depth counters through ByRef. Every
' public method first checks InvokeRequired and re-runs itself on the form's thread, so worker
' threads can call them. ShowIndexOnToolBar and ClearAllIndices share one naming scheme, "tlsb"
' plus the index ID with suffixes. gBrokerRights.SeparateIndicesToolBar decides whether those
' items live on tlsIndices or on mnsNeutrino.
#Region "Imports..."

Imports System.Collections.Generic
Imports System.Data.SqlClient
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Math
Imports System.Security.Cryptography
Imports Microsoft.Office.Interop
Imports System.Threading.Thread
Imports System.Drawing
Imports System.Drawing.Imaging
Imports ClassLibrary.clsFileIO
Imports ClassLibrary.mdlCommon
Imports GalneVex
Imports GalneVex.Common
Imports GalneVex.EnumClass

#End Region

Partial Public Class MDINeutrino
    Inherits System.Windows.Forms.Form

#Region "Data Members..."

#End Region

#Region "Methods..."

#Region "Get Detail To Save..."

    ''' <summary>
    ''' Returns a list of DictionaryEntry items, usually one, more for a tab host, none for an
    ''' unmatched or hidden form. sfrmName must already be upper case because every Case label is
    ''' upper-cased. iChart and iMD are ByRef so numbering carries across calls; with bSaveCoord
    ''' False most entries leave out Bounds.
    ''' </summary>
    Private Function GetDet2Save(ByRef iChart As Integer, ByRef iMD As Integer, ByVal sfrmName As String, ByVal frmChild As Form, ByVal bSaveCoord As Boolean) As ArrayList
        Try
            Dim arrTemp As New ArrayList
            ' DictionaryEntry is a structure, so Add boxes a copy of it. Each Case fills and adds
            ' it at most once.
            Dim dePair As New DictionaryEntry

            Select Case sfrmName
                Case "frmMarketWatch".ToUpper
                    Dim frmMW As frmMarketWatch = CType(frmChild, frmMarketWatch)
                    Dim stMW As New mdlCommon1.MWDetails

                    stMW.StockListName = frmMW.StockListName
                    stMW.Tokens = frmMW.AllTokens
                    stMW.Dirty = frmMW.Dirty
                    If bSaveCoord Then stMW.Bounds = frmMW.Bounds
                    stMW.DDEFileName = frmMW.DDEFileName

                    ' SettingsID is padded to three digits, so a market watch named frmMarketWatch
                    ' with ID 7 gets the key frmMarketWatch007. This keeps several open watch
                    ' windows apart.
                    dePair.Key = frmMW.Name & frmMW.SettingsID.ToString("000")
                    dePair.Value = stMW

                    arrTemp.Add(dePair)

                Case "frmSpreadMW".ToUpper
                    Dim frmSpMW As frmSpreadMW = CType(frmChild, frmSpreadMW)
                    Dim stSpMW As New mdlCommon1.SpMWDetails

                    stSpMW.StockListName = frmSpMW.StockListName
                    stSpMW.Tokens = frmSpMW.AllTokens
                    stSpMW.Dirty = frmSpMW.Dirty
                    If bSaveCoord Then stSpMW.Bounds = frmSpMW.Bounds
                    stSpMW.DDEFileName = frmSpMW.DDEFileName

                    dePair.Key = frmSpMW.Name & frmSpMW.SettingsID.ToString("000")
                    dePair.Value = stSpMW

                    arrTemp.Add(dePair)

                ' These windows keep only their position. The key is the bare form name, and the
                ' value is the Bounds rectangle, or Nothing when coordinates are not saved.
                Case "g_objFrmIndices".ToUpper, "g_objFrmSnapQuoteC".ToUpper, "g_objFrmSnapQuoteD".ToUpper _
                    , "g_objFrmTicker".ToUpper, "g_objFrmMktBreadth".ToUpper, "g_objfrmMarketAct".ToUpper _
                    , "g_frmSngMktAnal".ToUpper, "g_objfrmCurrMW".ToUpper, "g_objfrmMargin".ToUpper _
                    , "frmHoldings".ToUpper, "g_ofrmEventTracker".ToUpper

                    dePair.Key = frmChild.Name
                    If bSaveCoord Then
                        dePair.Value = frmChild.Bounds
                    Else
                        dePair.Value = Nothing
                    End If

                    arrTemp.Add(dePair)

                ' The value is a list of alerts and then tokens, with Bounds as a third item only
                ' when bSaveCoord is True. Whatever reads it back must accept two or three items.
                Case "g_objfrmMktAlert".ToUpper
                    Dim objFrmMktAlts As frmMarketAlert = CType(frmChild, frmMarketAlert)

                    dePair.Key = frmChild.Name
                    Dim stAltDet As New ArrayList
                    stAltDet.Add(objFrmMktAlts.Alerts)
                    stAltDet.Add(objFrmMktAlts.Tokens)
                    If bSaveCoord Then stAltDet.Add(objFrmMktAlts.Bounds)
                    dePair.Value = stAltDet

                    arrTemp.Add(dePair)

                ' Report windows are saved only while visible. Unlike most cases, their Bounds are
                ' stored even when bSaveCoord is False.
                Case "frmReport".ToUpper, "g_objfrmReport".ToUpper, "g_objfrmOrdBook".ToUpper _
                    , "g_objfrmTrdBook".ToUpper, "g_objfrmNetPosn".ToUpper _
                    , "g_objfrmExerBook".ToUpper
                    Dim frmRep As frmReport = CType(frmChild, frmReport)

                    If frmRep.Visible Then
                        Dim stRep As New ArrayList
                        stRep.Add(frmRep.RepType)
                        stRep.Add(frmRep.Bounds)

                        dePair.Key = frmRep.Name
                        dePair.Value = stRep

                        arrTemp.Add(dePair)
                    End If

                Case "frmMarketDepth".ToUpper
                    ' The counter is raised before use, so the first depth window in a save gets
                    ' the suffix 001 and the second 002.
                    iMD += 1
                    Dim frmMD As frmMarketDepth = CType(frmChild, frmMarketDepth)
                    Dim stMD As New ArrayList
                    stMD.Add(frmMD.Token)
                    stMD.Add(frmMD.Bounds)

                    dePair.Key = frmChild.Name & iMD.ToString("000")
                    dePair.Value = stMD

                    arrTemp.Add(dePair)

                Case "frmChart".ToUpper
                    iChart += 1
                    Dim frmcht As xCharts.frmChart = CType(frmChild, xCharts.frmChart)
                    Dim stCh As New ArrayList
                    stCh.Add(frmcht.Token)
                    ' The list holds the chart's token first. Bounds follow only when coordinates
                    ' are saved.
                    If bSaveCoord Then stCh.Add(frmcht.Bounds)

                    dePair.Key = frmcht.Name & iChart.ToString("000")
                    dePair.Value = stCh

                    arrTemp.Add(dePair)

                ' A tab host of this type is saved like a single-instance window, by name and
                ' Bounds, without walking its pages.
                Case "frmTabsMW".ToUpper
                    Dim frmTab As frmTabsMW = CType(frmChild, frmTabsMW)

                    dePair.Key = frmChild.Name
                    If bSaveCoord Then
                        dePair.Value = frmChild.Bounds
                    Else
                        dePair.Value = Nothing
                    End If

                    arrTemp.Add(dePair)

                Case "frmTabsCH".ToUpper
                    Dim foTab As frmTabsCH = CType(frmChild, frmTabsCH)

                    For Each tpTab As TabPage In foTab.tabForms.TabPages
                        ' Each page is expected to carry its form as its first control. A page
                        ' with no controls raises an error, and the Catch then returns an empty
                        ' list for this whole call.
                        Dim frm As Form = tpTab.Controls(0)
                        ' The recursive call passes the same iChart and iMD counters, so charts
                        ' inside a tab host keep numbering on from free-floating ones. Only the
                        ' first entry of each page's result is kept; a page that gives none (a
                        ' hidden report, a form with no Case here) adds nothing.
                        Dim arrList As ArrayList = GetDet2Save(iChart, iMD, frm.Name.ToUpper, frm, bSaveCoord)
                        If arrList.Count > 0 Then arrTemp.Add(arrList(0))
                    Next

                Case "frmTabsWL".ToUpper
                    Dim foTab As frmTabsWL = CType(frmChild, frmTabsWL)

                    For Each tpTab As TabPage In foTab.tabForms.TabPages
                        Dim frm As Form = tpTab.Controls(0)
                        Dim arrList As ArrayList = GetDet2Save(iChart, iMD, frm.Name.ToUpper, frm, bSaveCoord)
                        ' A browser page has no Case here, so it gives an empty list.
                        If arrList.Count > 0 Then arrTemp.Add(arrList(0))
                    Next

                ' All three branches build the same entry: the key is the child's full runtime
                ' type name and the value is Nothing, so only the window's presence is recorded.
                Case "frmTabs".ToUpper
                    If TypeOf (frmChild) Is frmTabsMW Then
                        dePair.Key = frmChild.GetType().ToString()
                        dePair.Value = Nothing
                        arrTemp.Add(dePair)
                    ElseIf TypeOf (frmChild) Is frmTabsCH Then
                        dePair.Key = frmChild.GetType().ToString()
                        dePair.Value = Nothing
                        arrTemp.Add(dePair)
                    Else
                        dePair.Key = frmChild.GetType().ToString()
                        dePair.Value = Nothing
                        arrTemp.Add(dePair)
                    End If

                ' The next five cases share one pattern. A visible window saves its own details
                ' object under its name, a hidden one adds nothing, and bSaveCoord plays no part.
                Case "g_ofrmSW2".ToUpper
                    Dim objFrmSW2 As frmSW2 = CType(frmChild, frmSW2)
                    If objFrmSW2.Visible Then
                        dePair.Key = objFrmSW2.Name
                        dePair.Value = objFrmSW2.SWDetails
                        arrTemp.Add(dePair)
                    End If

                Case "g_ofrmTS".ToUpper
                    Dim objFrmTS As frmTSW = CType(frmChild, frmTSW)
                    If objFrmTS.Visible Then
                        dePair.Key = objFrmTS.Name
                        dePair.Value = objFrmTS.TSDetails
                        arrTemp.Add(dePair)
                    End If

                Case "g_ofrmMMW".ToUpper
                    Dim objFrmMMW As frmMMW = CType(frmChild, frmMMW)
                    If objFrmMMW.Visible Then
                        dePair.Key = objFrmMMW.Name
                        dePair.Value = objFrmMMW.MMDetails
                        arrTemp.Add(dePair)
                    End If

                Case "g_ofrmSSW".ToUpper
                    Dim objFrmSSW As frmSSW = CType(frmChild, frmSSW)
                    If objFrmSSW.Visible Then
                        dePair.Key = objFrmSSW.Name
                        dePair.Value = objFrmSSW.SSDetails
                        arrTemp.Add(dePair)
                    End If

                Case "g_ofrmArb".ToUpper
                    Dim objFrmArbW As frmArbWatch = CType(frmChild, frmArbWatch)
                    If objFrmArbW.Visible Then
                        dePair.Key = objFrmArbW.Name
                        dePair.Value = objFrmArbW.ArbDetails
                        arrTemp.Add(dePair)
                    End If

            End Select

            Return arrTemp
        Catch Ex As Exception
            ' After logging, an empty list is returned, so the caller, including a recursive call
            ' from a tab host, adds nothing for this form.
            ErrorLog(Ex)
            Return New ArrayList
        End Try
    End Function

#End Region

#Region "Close All Links..."

    ''' <summary>
    ''' Walks the research tabs from last to first, so removing a page does not shift the pages
    ''' still to be visited. For example, with tags N_1, X, N_2 at positions 0 to 2, position 2 is
    ''' removed, then 1 is kept, then 0 is removed.
    ''' </summary>
    Public Sub CloseAlllinks()
        Try
            ' Invoke runs the call on the form's thread and waits for it. Exit Sub stops the
            ' calling thread from touching the controls itself.
            If InvokeRequired Then
                Invoke(New dgCloseAlllinks(AddressOf CloseAlllinks))
                Exit Sub
            End If

            Dim vListItem As Integer

            For vListItem = tabResearch.TabPages.Count - 1 To 0 Step -1
                ' The IsNothing check stops ToString from being called on a page whose Tag is
                ' unset. Such pages are always kept.
                If Not IsNothing(tabResearch.TabPages(vListItem).Tag) AndAlso tabResearch.TabPages(vListItem).Tag.ToString.Contains("N_") Then tabResearch.TabPages.Remove(tabResearch.TabPages(vListItem))
            Next vListItem

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

#End Region

#Region "Show Msg Pop Up..."

    ''' <summary>
    ''' Shows a message box from any thread. When no title is given, the application name g_sAppName
    ''' is used.
    ''' </summary>
    Public Sub PopUpMsg(ByVal Msg As String, Optional ByVal Buttons As MsgBoxStyle = MsgBoxStyle.OkOnly, Optional ByVal Title As Object = Nothing)
        Try
            If InvokeRequired Then
                Invoke(New dgPopUpMsg(AddressOf PopUpMsg), Msg, Buttons, Title)
                Exit Sub
            End If

            If Title Is Nothing Then Title = g_sAppName
            MsgBox(Msg, Buttons, Title)

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

#End Region

#Region "Show Indices on Tool Bar..."

    ''' <summary>
    ''' Each index gets five strip items, a separator, a name, a value, a change and a percent
    ''' label; for ID 26 these are tlsbSep26, tlsb26, tlsb26Value, tlsb26Change and tlsb26Percent.
    ''' If the name label exists, the call removes all five or only sets Change and Percent
    ''' visibility, leaving the value texts as they are. If it is missing, the five items are
    ''' created.
    ''' </summary>
    Public Sub ShowIndexOnToolBar(ByVal stIdx As mdlCommon1.stMDIIndex)
        Try
            If InvokeRequired Then
                Invoke(New dgShowIndexOnToolBar(AddressOf ShowIndexOnToolBar), stIdx)
                Exit Sub
            End If

            Dim iIndxID As Integer = stIdx.Index.IndexID
            Dim iIndex As Integer
            ' The same flag picks the strip here and in every branch below. Items added while it
            ' was on one setting are not found under the other.
            If gBrokerRights.SeparateIndicesToolBar Then
                iIndex = tlsIndices.Items.IndexOfKey("tlsb" & iIndxID)
            Else
                iIndex = mnsNeutrino.Items.IndexOfKey("tlsb" & iIndxID)
            End If
            If iIndex >= 0 Then
                If gBrokerRights.SeparateIndicesToolBar Then
                    If Not stIdx.ShowIndex Then
                        tlsIndices.Items.Remove(tlsIndices.Items("tlsbSep" & iIndxID))
                        tlsIndices.Items.Remove(tlsIndices.Items("tlsb" & iIndxID))
                        tlsIndices.Items.Remove(tlsIndices.Items("tlsb" & iIndxID & "Value"))
                        tlsIndices.Items.Remove(tlsIndices.Items("tlsb" & iIndxID & "Change"))
                        tlsIndices.Items.Remove(tlsIndices.Items("tlsb" & iIndxID & "Percent"))
                    Else
                        tlsIndices.Items("tlsb" & iIndxID & "Change").Visible = stIdx.ShowChg
                        tlsIndices.Items("tlsb" & iIndxID & "Percent").Visible = stIdx.ShowPerc
                    End If
                Else
                    If Not stIdx.ShowIndex Then
                        mnsNeutrino.Items.Remove(mnsNeutrino.Items("tlsbSep" & iIndxID))
                        mnsNeutrino.Items.Remove(mnsNeutrino.Items("tlsb" & iIndxID))
                        mnsNeutrino.Items.Remove(mnsNeutrino.Items("tlsb" & iIndxID & "Value"))
                        mnsNeutrino.Items.Remove(mnsNeutrino.Items("tlsb" & iIndxID & "Change"))
                        mnsNeutrino.Items.Remove(mnsNeutrino.Items("tlsb" & iIndxID & "Percent"))

                    Else
                        mnsNeutrino.Items("tlsb" & iIndxID & "Change").Visible = stIdx.ShowChg
                        mnsNeutrino.Items("tlsb" & iIndxID & "Percent").Visible = stIdx.ShowPerc
                    End If
                End If
            Else
                ' IndexOfKey returns -1 when the key is absent, so here only ShowIndex matters: an
                ' index that is absent and not to be shown is left absent.
                If iIndex <> -1 OrElse Not stIdx.ShowIndex Then Exit Sub

                Dim tlsSpace As New ToolStripSeparator
                tlsSpace.Name = "tlsbSep" & iIndxID
                If gBrokerRights.SeparateIndicesToolBar Then
                    ' The order of the Add calls sets the order on the strip: separator, name,
                    ' value, change, percent.
                    tlsIndices.Items.Add(tlsSpace)
                Else
                    mnsNeutrino.Items.Add(tlsSpace)
                End If

                'Creating New ToolStripLabel for IndexName
                Dim tlsIndex As New ToolStripLabel

                tlsIndex.Name = "tlsb" & iIndxID
                tlsIndex.Tag = iIndxID
                tlsIndex.Text = stIdx.Index.IndexName.Trim
                If gBrokerRights.SeparateIndicesToolBar Then
                    Dim iIndxNamePos As Integer
                    ' Add returns the new item's position, which is used to style the name label
                    ' after it is inserted. The later labels are styled before they are added.
                    iIndxNamePos = tlsIndices.Items.Add(tlsIndex)
                    tlsIndices.Items(iIndxNamePos).Font = gblPref.IndicesFont
                    tlsIndices.Items(iIndxNamePos).ForeColor = gblPref.IndicesColor
                    tlsIndices.Items(iIndxNamePos).BackColor = gblPref.IndicesBkClr
                Else
                    Dim iIndxNamePos As Integer
                    iIndxNamePos = mnsNeutrino.Items.Add(tlsIndex)
                    mnsNeutrino.Items(iIndxNamePos).Font = gblPref.IndicesFont
                    mnsNeutrino.Items(iIndxNamePos).ForeColor = gblPref.IndicesColor
                    mnsNeutrino.Items(iIndxNamePos).BackColor = gblPref.IndicesBkClr
                End If
                ' All four labels carry the index ID in Tag and share the OpenIndexChart click
                ' handler.
                AddHandler tlsIndex.Click, AddressOf OpenIndexChart

                'Creating New ToolStripLabel for IndexValue
                tlsIndex = New ToolStripLabel
                tlsIndex.Font = gblPref.IndicesFont
                tlsIndex.ForeColor = gblPref.IndicesColor
                tlsIndex.BackColor = gblPref.IndicesBkClr
                tlsIndex.Name = "tlsb" & iIndxID & "Value"
                tlsIndex.Tag = iIndxID
                ' With the "#0.00" format, 12345.678 shows as 12345.68 and 0.5 as 0.50.
                tlsIndex.Text = stIdx.Index.IndexValue.ToString("#0.00")
                If gBrokerRights.SeparateIndicesToolBar Then
                    tlsIndices.Items.Add(tlsIndex)
                Else
                    mnsNeutrino.Items.Add(tlsIndex)
                End If
                AddHandler tlsIndex.Click, AddressOf OpenIndexChart

                'Creating New ToolStripLabel for NetChange
                tlsIndex = New ToolStripLabel
                tlsIndex.Font = gblPref.IndicesFont
                tlsIndex.ForeColor = gblPref.IndicesColor
                tlsIndex.BackColor = gblPref.IndicesBkClr
                tlsIndex.Name = "tlsb" & iIndxID & "Change"
                tlsIndex.Tag = iIndxID
                tlsIndex.Text = stIdx.Index.Change.ToString("#0.00")
                If gBrokerRights.SeparateIndicesToolBar Then
                    tlsIndices.Items.Add(tlsIndex)
                Else
                    mnsNeutrino.Items.Add(tlsIndex)
                End If
                If stIdx.ShowChg Then
                    tlsIndex.Visible = True
                Else
                    tlsIndex.Visible = False
                End If
                AddHandler tlsIndex.Click, AddressOf OpenIndexChart

                'Creating New ToolStripLabel for %Change
                tlsIndex = New ToolStripLabel
                tlsIndex.Font = gblPref.IndicesFont
                tlsIndex.ForeColor = gblPref.IndicesColor
                tlsIndex.BackColor = gblPref.IndicesBkClr
                tlsIndex.Name = "tlsb" & iIndxID & "Percent"
                tlsIndex.Tag = iIndxID
                ' The "%" format multiplies by 100, so PercentChange is divided by 100 first. A
                ' change of 1.25 becomes 0.0125 and then shows as 1.25%.
                tlsIndex.Text = (stIdx.Index.PercentChange / 100).ToString("#0.00%")
                If gBrokerRights.SeparateIndicesToolBar Then
                    tlsIndices.Items.Add(tlsIndex)
                Else
                    mnsNeutrino.Items.Add(tlsIndex)
                End If
                If stIdx.ShowPerc Then
                    tlsIndex.Visible = True
                Else
                    tlsIndex.Visible = False
                End If
                AddHandler tlsIndex.Click, AddressOf OpenIndexChart

            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

#End Region

#Region "Clear all Indices on Tool Bar..."

    ''' <summary>
    ''' On the separate strip everything is cleared. On the menu strip only items whose names start
    ''' with "tlsb" are removed, the separators included, working backwards so removals do not skip
    ''' items. Other menu items must not use that prefix.
    ''' </summary>
    Public Sub ClearAllIndices()
        Try
            If InvokeRequired Then
                Invoke(New dgClearAllIndices(AddressOf ClearAllIndices))
                Exit Sub
            End If

            If gBrokerRights.SeparateIndicesToolBar Then
                tlsIndices.Items.Clear()
            Else
                For indx As Integer = mnsNeutrino.Items.Count - 1 To 0 Step -1
                    If CType(mnsNeutrino.Items.Item(indx), System.Windows.Forms.ToolStripItem).Name.StartsWith("tlsb") Then
                        mnsNeutrino.Items.RemoveAt(indx)
                    End If
                Next indx
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

#End Region

#Region "Display Show ADST on Tool Bar..."

    ''' <summary>
    ''' The lambda captures both arguments, so no dedicated delegate type is needed to marshal the
    ''' call.
    ''' </summary>
    Public Sub ShowADSTOnToolBar(ByVal stADST As GalneVex.Custom.ADST, ByVal bShow As Boolean)
        Try
            If InvokeRequired Then
                Invoke(New MethodInvoker(Sub() ShowADSTOnToolBar(stADST, bShow)))
                Exit Sub
            End If

            ' With the "#" format a count of 0 prints as nothing, so zero advances show as "[A]"
            ' alone. A turnover of 1234.56 shows as 1,234.6 under "#,###.0".
            tstMgnMtr.Tag = stADST.ADSName
            tstMgnMtr.Text = stADST.ADSName & ": " & stADST.Adv.ToString("#") & "[A] " & stADST.Dec.ToString("#") & "[D] " & stADST.Same.ToString("#") & "[S] " & stADST.Turnover.ToString("#,###.0") & "[T]"

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

#End Region

#Region "Restore WorkSpace..."

    ''' <summary>
    ''' Looks first for WorkSpace.dat in a folder named after gblVar.UserID under the startup path,
    ''' then in the startup path itself. When neither file exists, nothing is restored and no error
    ''' is logged.
    ''' </summary>
    Public Sub RestoreWorkSpace()
        Try
            If InvokeRequired Then
                Invoke(New dgRestoreWorkSpace(AddressOf RestoreWorkSpace))
                Exit Sub
            End If

            Dim sWSFile As String
            sWSFile = Application.StartupPath & "\" & gblVar.UserID & "\WorkSpace.dat"
            If Not File.Exists(sWSFile) Then sWSFile = Application.StartupPath & "\WorkSpace.dat"
            If File.Exists(sWSFile) Then
                Dim objRW As New clsFileIO
                Dim arrdet As New ArrayList
                ' The contents read from the file into arrdet are handed unchanged to
                ' RestoreLastWS.
                objRW.ReadBinaryFile(sWSFile, arrdet)

                RestoreLastWS(arrdet, False)

                ' Runs only after a workspace file was found and restored.
                UpdateIndicesFontColor()
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

#End Region

#End Region

End Class

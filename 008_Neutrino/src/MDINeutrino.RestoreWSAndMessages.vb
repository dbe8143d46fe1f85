' Reopens a saved workspace and marshals status updates from background threads onto the form's
' thread. RestoreLastWS walks a hashtable that maps window keys to saved values (bounds, token
' lists or detail arrays) and reopens each window, or restores toolbar and global state. The other
' methods check InvokeRequired and re-invoke themselves through a delegate with the same
' arguments. The UI work then runs on the form's thread. The message methods read the form's Msg,
' MsgCd and m_sMsg fields, and use State only to carry the call across threads.
#Region " Imports "

Imports System.Math
Imports ClassLibrary.mdlCommon
Imports GalneVex.custom

Imports GalneVex
Imports CollectionMgmt.clsImageCombo
Imports System.Collections.Generic
#End Region
Partial Public Class MDINeutrino
    Inherits System.Windows.Forms.Form

#Region " Private Method "

    ''' <summary>
    ''' Reads only the first element of alWS, cast to a Hashtable, and upper-cases each key before
    ''' matching it. When bRestCoord is False, most windows get an empty 0,0,0,0 rectangle. The Try
    ''' wraps the whole loop, so one bad entry is logged and every entry after it is skipped.
    ''' </summary>
    Private Sub RestoreLastWS(ByVal alWS As ArrayList, ByVal bRestCoord As Boolean)
        Try

            ' A Nothing or empty list leaves the workspace untouched.
            If alWS Is Nothing OrElse Not alWS.Count > 0 Then
                Exit Sub
            End If

            Dim ht As Hashtable
            Dim DE As DictionaryEntry
            Dim Key As String
            Dim FrmRect As Rectangle

            Dim MW As MWDetails
            Dim ar As ArrayList
            Dim reps As ArrayList
            Dim chrts As ArrayList
            Dim MktAlertData As ArrayList
            Dim IViews As Short()

            ' Hashtable enumeration order is not defined, so windows reopen in no guaranteed
            ' order.
            ht = CType(alWS(0), Hashtable)
            For Each DE In ht
                Key = DE.Key.ToString.ToUpper
                ' Reset on every entry so the bounds of the previous window do not carry over.
                FrmRect = New Rectangle(0, 0, 0, 0)
                If Key.StartsWith("frmMarketWatch".ToUpper) Then
                    Dim Opt As String
                    ' The last three characters of the key select the option argument. For
                    ' example, FRMMARKETWATCH012 gives "012", which is numeric, so Conv2Int("012")
                    ' is passed; a non-numeric suffix leaves the optional argument out.
                    Opt = Key.Substring(Key.Length - 3)
                    ' The value is assigned to MWDetails by implicit conversion, so an entry of
                    ' another type throws and ends the restore.
                    MW = DE.Value
                    If bRestCoord Then FrmRect = MW.Bounds

                    If IsNumeric(Opt) Then
                        OpenMarketWatch(FrmRect, MW.Tokens, MW.StockListName, MW.Dirty, MW.DDEFileName, Conv2Int(Opt), True, True)
                    Else
                        OpenMarketWatch(FrmRect, MW.Tokens, MW.StockListName, MW.Dirty, MW.DDEFileName, , True, True)
                    End If

                ElseIf Key = "g_objFrmIndices".ToUpper Then
                    If bRestCoord Then FrmRect = CType(DE.Value, Rectangle)
                    OpenIndicesWindow(mnuMarket_Indices, FrmRect)

                ElseIf Key = "g_objFrmSnapQuoteC".ToUpper Then
                    If bRestCoord Then FrmRect = CType(DE.Value, Rectangle)
                    OpenSnapQuoteCash(Me.mnuSnapQuoteEquity, FrmRect)

                ElseIf Key = "g_objFrmSnapQuoteD".ToUpper Then
                    If bRestCoord Then FrmRect = CType(DE.Value, Rectangle)
                    OpenSnapQuoteCash(Me.mnuSnapQuoteDeriv, FrmRect)

                ElseIf Key = "g_objFrmTicker".ToUpper Then
                    If bRestCoord Then FrmRect = CType(DE.Value, Rectangle)
                    OpenTicker(Me.mnuMarket_Ticker, FrmRect)
                ElseIf Key = "g_objFrmMktBreadth".ToUpper Then
                    If bRestCoord Then FrmRect = CType(DE.Value, Rectangle)
                    OpenMktBreadthWindow(Me.mnuMarket_Breadth, FrmRect)
                ElseIf Key = "g_objfrmMarketAct".ToUpper Then
                    If bRestCoord Then FrmRect = CType(DE.Value, Rectangle)
                    OpenMarketActWindow(Me.mnuMarket_MktActRep, FrmRect)

                ElseIf Key = "g_frmSngMktAnal".ToUpper Then
                    ' This key reopens the window through the same OpenMarketActWindow call and
                    ' menu item as the key above.
                    If bRestCoord Then FrmRect = CType(DE.Value, Rectangle)
                    OpenMarketActWindow(Me.mnuMarket_MktActRep, FrmRect)

                ElseIf Key.StartsWith("g_objfrmCurrMW".ToUpper) Then
                    ' StartsWith matches every numbered currency watch key, and each match calls
                    ' OpenCurrMW once.
                    If bRestCoord Then FrmRect = CType(DE.Value, Rectangle)
                    OpenCurrMW(Me.mnuMarket_CurrMW, FrmRect)

                ElseIf Key = "g_objfrmMargin".ToUpper Then
                    If bRestCoord Then FrmRect = CType(DE.Value, Rectangle)
                    ' Reopened by calling the menu click handler directly with empty EventArgs.
                    mnuReports_Margin_Click(Me, New System.EventArgs)

                ElseIf Key = "frmHoldings".ToUpper Then
                    If bRestCoord Then FrmRect = CType(DE.Value, Rectangle)
                    OpenHoldingsWindow(FrmRect)

                ElseIf Key = "g_ofrmEventTracker".ToUpper Then
                    If bRestCoord Then FrmRect = CType(DE.Value, Rectangle)
                    OpenEventTracker(Me.mnuMkt_EventTracker, FrmRect)
                ElseIf Key = "g_objfrmMktAlert".ToUpper Then
                    ' The value is an ArrayList: index 0 holds the alerts Hashtable, index 1 the
                    ' tokens Hashtable, and index 2 optional bounds. Bounds are used only when
                    ' exactly three items are present.
                    MktAlertData = CType(DE.Value, ArrayList)
                    If bRestCoord AndAlso MktAlertData.Count = 3 Then
                        FrmRect = CType(MktAlertData(2), Rectangle)
                    End If
                    ' An existing live alert form is reused; a new one is built only if none
                    ' exists or it was disposed.
                    If g_objfrmMktAlert Is Nothing OrElse g_objfrmMktAlert.IsDisposed Then
                        g_objfrmMktAlert = New frmMarketAlert(FrmRect)
                    End If
                    g_objfrmMktAlert.Alerts = CType(MktAlertData(0), Hashtable)
                    g_objfrmMktAlert.Tokens = CType(MktAlertData(1), Hashtable)
                    ' Shown as from the menu: its alerts are checked and saved again at the next logout.
                    OpenMarketAlert(Me.mnuMarket_MarketAlerts, FrmRect)
                ElseIf Key = "frmReport".ToUpper OrElse Key = "g_objFrmReport".ToUpper _
                    OrElse Key = "g_objFrmOrdBook".ToUpper OrElse Key = "g_objFrmTrdBook".ToUpper _
                    OrElse Key = "g_objFrmNetPosn".ToUpper OrElse Key = "g_objFrmExerBook".ToUpper OrElse Key = "g_objFrmDealerRep".ToUpper Then
                    ' Item 0 is passed as an integer third argument and item 1 as bounds; these
                    ' bounds are applied whatever the value of bRestCoord.
                    reps = CType(DE.Value, ArrayList)
                    OpenReportWindow(CType(reps(1), Rectangle), 0, CInt(reps(0)))

                ElseIf Key.StartsWith("frmMarketDepth".ToUpper) Then

                    ' Item 0 is the token as a UInteger; the optional item 1 supplies bounds even
                    ' when bRestCoord is False.
                    ar = CType(DE.Value, ArrayList)
                    If ar.Count = 2 Then FrmRect = CType(ar(1), Rectangle)
                    OpenMarketDepth(CType(ar(0), UInteger), Nothing, FrmRect)
                ElseIf Key.StartsWith("frmChart".ToUpper) Then
                    chrts = CType(DE.Value, ArrayList)
                    If bRestCoord AndAlso chrts.Count = 2 Then
                        FrmRect = CType(chrts(1), Rectangle)
                    End If
                    ' The first saved item is handed to OpenChart unchanged.
                    mdlChart.OpenChart(chrts(0), FrmRect)
                ElseIf Key.StartsWith("frmIndView".ToUpper) Then
                    ' The saved value is a Short array of views; the window always opens with an
                    ' empty rectangle.
                    IViews = CType(DE.Value, Short())
                    OpenIndicesViewWnd(Me.mnuIndicesView, New Rectangle(0, 0, 0, 0), IViews)
                ElseIf Key.Contains("frmTabsMW".ToUpper) Then
                    If bRestCoord Then FrmRect = CType(DE.Value, Rectangle)
                    ' A tabbed watch is reopened with no tokens, an empty list name, an empty DDE
                    ' file name and dirty set to True.
                    OpenMarketWatch(FrmRect, Nothing, "", True, "", , False, True)
                ElseIf Key.StartsWith("frmTabsCH".ToUpper) Then
                ElseIf Key = "g_ofrmSW2".ToUpper Then
                    ' Each algo window restores its array of saved details and always opens at an
                    ' empty rectangle.
                    OpenSW2(CType(DE.Value, SWDetails()), Me.mnuAlgo_SW2, New Rectangle(0, 0, 0, 0))
                ElseIf Key = "g_ofrmTS".ToUpper Then
                    OpenTS(CType(DE.Value, TSDetails()), Me.mnuAlgo_TS, New Rectangle(0, 0, 0, 0))
                ElseIf Key = "g_ofrmMMW".ToUpper Then
                    OpenMM(CType(DE.Value, MMDetails()), Me.mnuAlgo_MM, New Rectangle(0, 0, 0, 0))
                ElseIf Key = "g_ofrmSSW".ToUpper Then
                    OpenSS(CType(DE.Value, SSDetails()), Me.mnuAlgo_SS, New Rectangle(0, 0, 0, 0))
                ElseIf Key = "g_ofrmArb".ToUpper Then
                    OpenArb(CType(DE.Value, ArbDetails()), Me.mnuAlgo_Arb, New Rectangle(0, 0, 0, 0))
                ElseIf Key = Me.Name.ToUpper Then '--Indices
                    g_slIndices = CType(DE.Value, SortedList)
                    Try
                        'New Layout
                        Dim sti As stMDIIndex
                        If g_slIndices.Count > 0 Then
                            ' The entry stored under the Short key 1 is checked. If its IndexID is
                            ' 0, the whole list is replaced by an empty one, so no indices are
                            ' shown.
                            sti = CType(g_slIndices.Item(CType(1, Short)), stMDIIndex)
                            If sti.Index.IndexID = 0 Then
                                g_slIndices = New SortedList
                            End If
                        End If

                        For Each DE2 As DictionaryEntry In g_slIndices
                            ShowIndexOnToolBar(CType(DE2.Value, stMDIIndex))
                        Next

                    Catch ex As Exception
                        ' On any failure the global list is emptied, although toolbar items added
                        ' before the failure stay in place.
                        g_slIndices.Clear()
                        Exit Try
                    End Try

                ElseIf Key = "Algos".ToUpper Then
                    ' The running algos collection is restored as it was saved.
                    g_objRngAlgos = CType(DE.Value, clsRunningAlgos)
                    'Set new AlgoID
                    Dim i As UShort = 0
                    Dim DEAlgo As DictionaryEntry
                    For Each DEAlgo In g_objRngAlgos
                        ' New algo IDs continue from the highest saved one. For example, saved IDs
                        ' 3, 7 and 5 leave g_iAlgoID at 7; an empty collection leaves it at 0.
                        i = Max(i, CType(DEAlgo.Value, clsAlgo).AlgoID)
                    Next
                    g_iAlgoID = i

                ElseIf Key = "tlsNeutrino".ToUpper Then
                    ' The menu caption is set to offer the opposite of the restored toolbar
                    ' visibility.
                    Dim bVisible As Boolean = CBool(DE.Value)
                    Me.tlsNeutrino.Visible = bVisible
                    If Not bVisible Then
                        Me.mnuTool_IconTB.Text = "Show Icon Toolbar"
                    Else
                        Me.mnuTool_IconTB.Text = "Hide Icon Toolbar"
                    End If

                ElseIf Key = "tlsIndices".ToUpper Then
                    ' Same pattern for the indices toolbar and its menu item.
                    Dim bVisible As Boolean = CBool(DE.Value)
                    Me.tlsIndices.Visible = bVisible
                    If Not bVisible Then
                        Me.mnuTool_IndicesTB.Text = "Show Indices Toolbar"
                    Else
                        Me.mnuTool_IndicesTB.Text = "Hide Indices Toolbar"
                    End If

                End If
            Next

        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub
    ''' <summary>
    ''' Timer elapsed handler. Called off the UI thread, it re-invokes itself on the form's thread;
    ''' there it hides the message panel and both disables and stops the timer, so it fires no more.
    ''' </summary>
    Private Sub StopPnlMsgTimer(ByVal Sender As Object, ByVal e As System.Timers.ElapsedEventArgs)
        Try
            If Me.InvokeRequired Then

                Dim dgUpd As New dgStopPnlMsgTimer(AddressOf StopPnlMsgTimer)
                Me.Invoke(dgUpd, New Object() {Sender, e})
            Else
                pnlMsgBox.Visible = False
                objPnlMsgTimer.Enabled = False
                objPnlMsgTimer.Stop()
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

#End Region

#Region "Update ProgressBar with Progress Status"
    ''' <summary>
    ''' Calls follow a fixed protocol: (0, total) shows the bar and sets its maximum, (n, total)
    ''' moves it to n, and (any, 0) hides it. For example, UpdPGB(0,200), UpdPGB(50,200) and then
    ''' UpdPGB(0,0). Because ProgressBar.Value must lie between Minimum and Maximum, iCurr must not
    ''' exceed the last total, or the setter raises an exception that this method does not catch.
    ''' </summary>
    Public Sub UpdPGB(ByVal iCurr As Int32, ByVal iTotal As Int32)
        If Me.InvokeRequired Then


            Dim dgUpd As New dgUpdPGB(AddressOf UpdPGB)
            Me.Invoke(dgUpd, New Object() {iCurr, iTotal})

        Else
            If iTotal <> 0 And iCurr = 0 Then
                pnlProgBar.Visible = True
                pgb.Maximum = iTotal
                pgb.Value = 0
                pgb.Refresh()
            ElseIf iTotal <> 0 And iCurr <> 0 Then
                pgb.Value = iCurr
                pgb.Refresh()
            ElseIf iTotal = 0 Then
                pnlProgBar.Visible = False
            End If

        End If
    End Sub
#End Region

#Region "Show High Order Messages from Host"
    ''' <summary>
    ''' State is used only to marshal the call; the text and code come from the form's Msg and MsgCd
    ''' fields at the time the method runs on the UI thread.
    ''' </summary>
    Public Sub ShowHOMsg2(ByVal State As Object)
        If Me.InvokeRequired Then
            Dim HOMsg As New dlgShowHOMsg(AddressOf ShowHOMsg2)
            Me.Invoke(HOMsg, New Object() {State})
        Else
            ' The host message pops up only when its code is 85 and the PopHOMsgs preference is
            ' set. Otherwise it is shown as type HOMsg.
            Try
                '--- Note Explicitly Not Popping Test Host Messages - Should be defined in User Prefrences
                ShowMsg(Msg, eMsgType.HOMsg, , (MsgCd = 85) AndAlso gblPref.PopHOMsgs)
            Catch ex As Exception
                ErrorLog(ex)
            End Try
        End If

    End Sub
#End Region

#Region "Show Manual trade confirmation messages from server"
    ''' <summary>
    ''' Shows Msg in a modal box, which blocks the form's thread until the user presses OK.
    ''' </summary>
    Public Sub ShowTrdCnfdMsg(ByVal State As Object)
        If Me.InvokeRequired Then
            Dim HOMsg As New dlgShowTrdCnfdMsg(AddressOf ShowTrdCnfdMsg)
            Me.Invoke(HOMsg, New Object() {State})
        Else
            Try
                MsgBox(Msg, MsgBoxStyle.OkOnly)
            Catch ex As Exception
                ErrorLog(ex)
            End Try
        End If
    End Sub


#End Region

#Region "Show User Messages from Server "
    ''' <summary>
    ''' As with host messages, the displayed text and code come from Msg and MsgCd, not from State.
    ''' </summary>
    Public Sub ShowUsrMsg(ByVal State As Object)
        If Me.InvokeRequired Then

            Dim UsrMsg As New dlgShowUsrMsg(AddressOf ShowUsrMsg)
            Me.Invoke(UsrMsg, New Object() {State})
        Else
            Try
                ' The message pops up only for code UserMsgs with the PopHOMsgs preference set.
                ' Otherwise it is shown as type SysMsg.
                ShowMsg(Msg, eMsgType.SysMsg, , (MsgCd = MessageCodes.UserMsgs) AndAlso gblPref.PopHOMsgs)
            Catch ex As Exception
                ErrorLog(ex)
            End Try
        End If
    End Sub

#End Region

#Region "Show last packet Receive Time Stamp"
    ''' <summary>
    ''' Each call adds one to the packet count shown on the status strip.
    ''' </summary>
    Public Sub ShowPktRecvTime(ByVal dtTime As DateTime)

        Try
            If Me.InvokeRequired Then


                Dim dgUpd As New dgShowPktRecvTime(AddressOf ShowPktRecvTime)
                Me.Invoke(dgUpd, New Object() {dtTime})
            Else

                ' The increment runs only on the form's thread, after marshaling, so concurrent
                ' callers are serialized through Invoke.
                m_iNoOfPkts = m_iNoOfPkts + 1

                tstPkts.Text = m_iNoOfPkts & " Pkts "
            End If


        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
#End Region

#Region "Show Market Alert  Messages "
    ''' <summary>
    ''' On the UI thread it prepends a timestamped line to the system messages box, so the newest
    ''' line appears first. For example, State "Alert" at 09:15:02 adds "09:15:02 - Alert" on top.
    ''' An empty State adds nothing.
    ''' </summary>
    Public Sub ShowMktAlertMsg(ByVal State As Object)
        Try
            If Me.InvokeRequired Then
                Dim Str As String
                Dim Curr As DateTime = GetDate()
                Str = Curr.ToString("HH:mm:ss") & " - " & m_sMsg
                ' From a background thread, State is first shown in a modal box; the marshaled
                ' call runs only after that box is dismissed.
                MsgBox(CStr(State))

                Dim dgUpd As New dgShowMktAlertMsg(AddressOf ShowMktAlertMsg)
                Me.Invoke(dgUpd, New Object() {State})
            Else

                Dim Str As String
                Dim Curr As DateTime = GetDate()
                Str = Curr.ToString("HH:mm:ss") & " - " & CStr(State)
                If CStr(State) <> "" Then
                    rtbSysMsgs.Text = Str & ControlChars.NewLine & rtbSysMsgs.Text
                End If
            End If


        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
#End Region


End Class

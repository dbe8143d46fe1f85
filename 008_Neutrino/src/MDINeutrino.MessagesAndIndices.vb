' Puts exchange and system messages, index ticks, market-breadth figures and server link status
' onto the main MDI form, and saves the workspace at logoff. Each public method first checks
' InvokeRequired and, if it is called off the UI thread, re-invokes itself through a private
' delegate with the same signature. Any exception is passed to ErrorLog and not rethrown. Text
' messages are added at the top of a box or grid, so the newest shows first. Index updates find a
' toolstrip item keyed "tlsb" plus the index code, on tlsIndices or on mnsNeutrino as the broker
' right chooses, and hand its Value, Change and Percent texts to UpdIndex.
Imports ClassLibrary
Imports GalneVex

Partial Public Class MDINeutrino
    Inherits System.Windows.Forms.Form

#Region "Variables Defined"

#End Region

#Region " Error Log "
#End Region

    ''' <summary>
    ''' Stamps the message with a time of day, then sends it by MsgType to one display. ExchDtTm is
    ''' in seconds since 1980, and 0 means now. Seg is used only for NSE messages, and its default
    ''' is -2 cast to ExchSegment. A MsgType that matches no branch is dropped without notice.
    ''' </summary>
    Public Overloads Sub ShowMsg(ByVal sMsg As String, _
                          ByVal MsgType As mdlCommon1.eMsgType, _
                          Optional ByVal bSelTab As Boolean = True, _
                          Optional ByVal ShowMsgbox As Boolean = False, _
                          Optional ByVal ExchDtTm As Integer = 0, _
                          Optional ByVal Seg As Custom.ExchSegment = CType(-2, Custom.ExchSegment))

        Try

            ' Invoke is synchronous, so a background caller waits until the UI thread has shown
            ' the message.
            If Me.InvokeRequired Then
                Dim dgRpt As New dgShowMsg(AddressOf ShowMsg)
                Me.Invoke(dgRpt, New Object() {sMsg, MsgType, bSelTab, ShowMsgbox, ExchDtTm, Seg})
            Else
                ' An empty message changes nothing, not even the confirmation list.
                If sMsg <> "" Then
                    If ExchDtTm = 0 Then ExchDtTm = SecondsFrom1980(GetDate())

                    Dim sTimeMsg As String = SecondsFrom1980ToDt(ExchDtTm).ToString("HH:mm:ss") & " - " & sMsg
                    If MsgType = eMsgType.ConfMsg Then
                        ' Confirmation messages get the raw text without the time prefix, because
                        ' ShowConfMsg stamps and stores them itself as Pending.
                        ShowConfMsg(sMsg, eConfMsgType.Pending, ExchDtTm, True)
                        If bSelTab AndAlso tabMessages.TabPages.Contains(tabConfMsgs) Then
                            tabMessages.SelectTab(tabConfMsgs)
                        End If
                    ElseIf MsgType = eMsgType.NSEMsg Then
                        ' Only tab pages whose Tag equals Seg get the line. The first control on a
                        ' page may be an xtb or a RichTextBox, so each type is cast in its own
                        ' branch.
                        For i As Integer = 0 To tpgTabExchMsgs.TabPages.Count - 1
                            If CType(tpgTabExchMsgs.TabPages(i).Tag, Integer) = Seg Then
                                If TypeOf tpgTabExchMsgs.TabPages(i).Controls(0) Is xtb.xtb Then
                                    Dim rt As xtb.xtb = CType(tpgTabExchMsgs.TabPages(i).Controls(0), xtb.xtb)
                                    ' The whole text is rebuilt with the new line first, which
                                    ' keeps the newest at the top.
                                    rt.Text = sTimeMsg & vbCrLf & rt.Text
                                Else
                                    Dim rt As RichTextBox = CType(tpgTabExchMsgs.TabPages(i).Controls(0), RichTextBox)
                                    rt.Text = sTimeMsg & vbCrLf & rt.Text
                                End If
                            End If
                        Next
                        ' The combined NSE box gets every NSE message, whether or not a segment
                        ' tab matched.
                        rtbNSEMsgs.Text = sTimeMsg & vbCrLf & rtbNSEMsgs.Text
                    ElseIf MsgType = eMsgType.BSEMsg Then
                        rtbBSEMsgs.Text = sTimeMsg & vbCrLf & rtbBSEMsgs.Text
                    ElseIf MsgType = eMsgType.OthExchMsg Then
                        rtbOthExchMsgs.Text = sTimeMsg & vbCrLf & rtbOthExchMsgs.Text
                    ElseIf MsgType = eMsgType.HOMsg Then

                        With cfgLiveCalls
                            ' The message goes into the first row below the fixed rows, so the
                            ' live-calls grid also lists the newest first.
                            .Rows.Insert(.Rows.Fixed)
                            .Rows(.Rows.Fixed).Item(cMSG) = sTimeMsg
                            .AutoSizeRow(.Rows.Fixed)
                            ' The message column is capped at the grid width minus column 0 and 2
                            ' pixels. For example, a 600-wide grid with a 100-wide column 0 gives
                            ' a cap of 498.
                            Dim iSize As Integer = .Width - .Cols(0).Width - 2
                            If .Cols(cMSG).Width > iSize Then
                                .Cols(cMSG).Width = iSize
                            End If
                        End With

                        ' HO messages are the only type that can also raise a message box, and
                        ' only when the caller asks for one.
                        If ShowMsgbox Then
                            MsgBox(sMsg, MsgBoxStyle.OkOnly, g_sAppName)
                        End If
                    ElseIf MsgType = eMsgType.SysMsg Then
                        rtbSysMsgs.Text = sTimeMsg & vbCrLf & rtbSysMsgs.Text
                    End If
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' The parameters match ShowMsg in number and order, so the object array passed to Invoke binds
    ''' to them.
    ''' </summary>
    Private Delegate Sub dgShowMsg(ByVal sMsg As String, _
                          ByVal mType As eMsgType, _
                          ByVal bSelTab As Boolean, _
                          ByVal ShowMsgbox As Boolean, _
                          ByVal ExchDtTm As Integer, _
                          ByVal Seg As Custom.ExchSegment)

    ''' <summary>
    ''' Adds a confirmation row under a type label and colour, records it in g_objConfMsgsDisp and
    ''' in the messages window if that is open, and may bring the confirmation tab to the front.
    ''' iExchDtTm of 0 means the current time.
    ''' </summary>
    Public Sub ShowConfMsg(ByVal sMsg As String, _
                           ByVal MsgTyp As eConfMsgType, _
                           Optional ByVal iExchDtTm As Integer = 0, _
                           Optional ByVal bSelTab As Boolean = True)

        Try
            If Me.InvokeRequired Then

                Dim dgRpt As New dgShowConfMsg(AddressOf ShowConfMsg)
                Me.Invoke(dgRpt, New Object() {sMsg, MsgTyp, iExchDtTm, bSelTab})

            Else
                Dim objTime As Date

                If iExchDtTm = 0 Then
                    objTime = GetDate()
                Else
                    objTime = SecondsFrom1980ToDt(iExchDtTm)
                End If
                Dim sTime As String = objTime.ToString("dd/MM/yyyy HH:mm:ss")

                ' The entry goes into the global list before the empty check, so an empty message
                ' is still recorded there, with a blank text after the "|".
                g_objConfMsgsDisp.Add(objTime.ToString("dd-MMM-yy HH:mm:ss") & "|" & sMsg.Trim)
                If sMsg = String.Empty Then Exit Sub

                With cfgConfMsgs
                    ' Redraw stays off while the row is built and is turned back on below, so the
                    ' grid paints once and not at each cell change.
                    .Redraw = False
                    ' Keeps the grid at 101 rows at most. With one fixed row, 101 rows hold 100
                    ' messages; index 100 is removed before the new row is inserted at the top.
                    If .Rows.Count >= 101 Then .RemoveItem(100)
                    Dim iRow As Integer = .Rows.Fixed
                    .Rows.Insert(iRow)
                    With .Rows(iRow)
                        .Item(cTIME) = objTime
                        ' Only trade rows style the type cell. Their message cell takes the buy,
                        ' sell or other colour from GetForeClr. Plain order rows get that colour
                        ' only when the OrdConfClrGR preference is on.
                        If MsgTyp = eConfMsgType.Traded Then
                            .Item(cTYP) = "TRADE"
                            cfgConfMsgs.SetCellStyle(iRow, cfgConfMsgs.Cols(cTYP).Index, m_styTrdConf)
                            cfgConfMsgs.SetCellStyle(iRow, cfgConfMsgs.Cols(cMSG).Index, GetForeClr(sMsg))
                        ElseIf MsgTyp = eConfMsgType.Info Then
                            .Item(cTYP) = "SYSTEM"
                        ElseIf MsgTyp = eConfMsgType.Cancelled OrElse MsgTyp = eConfMsgType.Killed Then
                            .Item(cTYP) = "CANCELLED"
                            With cfgConfMsgs.GetCellRange(iRow, cfgConfMsgs.Cols(cMSG).Index)
                                .StyleNew.ForeColor = Color.Yellow
                            End With
                        ElseIf MsgTyp = eConfMsgType.Rejected Then
                            .Item(cTYP) = "REJECTED"
                            With cfgConfMsgs.GetCellRange(iRow, cfgConfMsgs.Cols(cMSG).Index)
                                .StyleNew.ForeColor = Color.YellowGreen
                            End With
                        ElseIf MsgTyp = eConfMsgType.ExchRej Then
                            .Item(cTYP) = "EXCH REJECT"
                            With cfgConfMsgs.GetCellRange(iRow, cfgConfMsgs.Cols(cMSG).Index)
                                .StyleNew.ForeColor = Color.YellowGreen
                            End With
                        Else
                            .Item(cTYP) = "ORDER"
                            If gblPref.OrdConfClrGR Then
                                cfgConfMsgs.SetCellStyle(iRow, cfgConfMsgs.Cols(cMSG).Index, GetForeClr(sMsg))
                            End If
                        End If

                        ' The side the message names first (a spread order's first leg). Both words
                        ' need spaces on either side, so a word at the very start or end never matches.
                        Dim iBuy As Integer = sMsg.ToUpper.IndexOf(" BUY "), iSell As Integer = sMsg.ToUpper.IndexOf(" SELL ")
                        ' Example: in "Spread SELL 5 X BUY 5 Y" iSell is 6 and iBuy is larger, so
                        ' the row shows "S". If neither word is found, cBS stays empty.
                        If iBuy >= 0 AndAlso (iSell < 0 OrElse iBuy < iSell) Then .Item(cBS) = "B"
                        If iSell >= 0 AndAlso (iBuy < 0 OrElse iSell < iBuy) Then .Item(cBS) = "S"
                        .Item(cMSG) = sMsg.Trim

                    End With
                    .Redraw = True
                    ' Word wrap is set before AutoSizeRows, so long messages get taller rows and
                    ' not a wider column.
                    .Cols(cMSG).StyleNew.WordWrap = True
                    .AutoSizeRows()
                End With
                ' The messages window gets its time as dd/MM/yyyy, while the global list uses
                ' dd-MMM-yy.
                If Not (g_frmMsgs Is Nothing OrElse g_frmMsgs.IsDisposed) Then
                    g_frmMsgs.UpdateMsg(sTime & "|" & sMsg.Trim)
                End If

                If bSelTab AndAlso tabMessages.TabPages.Contains(tabConfMsgs) Then
                    ' Selecting a tab moves focus, so the active control is saved and put back.
                    ' This keeps typing in another control from being cut off by an incoming
                    ' confirmation.
                    If Not tabMessages.SelectedTab.Equals(tabConfMsgs) Then
                        Dim con As Control = ActiveControl
                        tabMessages.SelectTab(tabConfMsgs)
                        ActiveControl = con
                    End If
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    Private Delegate Sub dgShowConfMsg(ByVal sMsg As String, _
                       ByVal MsgType As eConfMsgType, _
                       ByVal iExchDtTm As Integer, _
                       ByVal bSelTab As Boolean)

    ''' <summary>
    ''' Checks BUY before SELL, so a message with both words gets the buy style. This can differ
    ''' from the B/S column, which goes by whichever word comes first. A message with neither word
    ''' gets m_styM2LLine. If an exception is thrown, the grid's Normal style is returned.
    ''' </summary>
    Private Function GetForeClr(ByVal sMsg As String) As C1.Win.C1FlexGrid.CellStyle

        Try
            If sMsg.ToUpper.Contains(" BUY ") Then
                Return m_styBuyLine
            End If
            If sMsg.ToUpper.Contains(" SELL ") Then
                Return m_stySellLine
            End If
            Return m_styM2LLine
        Catch ex As Exception
            Call ErrorLog(ex)
        End Try
        Return cfgConfMsgs.Styles.Normal
    End Function

    ''' <summary>
    ''' Marshals the whole batch to the UI thread once. The ProcessIndex calls inside then run on
    ''' that thread and skip their own Invoke.
    ''' </summary>
    Public Sub ProcessIndices(ByVal stResp As Custom.Indices)
        Try
            If Me.InvokeRequired Then
                Dim dgRpt As New dgProcessIndices(AddressOf ProcessIndices)
                Me.Invoke(dgRpt, New Object() {stResp})
            Else

                For i As Integer = 0 To stResp.Indices.Length - 1
                    ProcessIndex(stResp.Indices(i))
                Next
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub
    Private Delegate Sub dgProcessIndices(ByVal stResp As Custom.Indices)

    ''' <summary>
    ''' Does nothing unless the "tlsb" plus code item exists on the toolbar chosen by
    ''' SeparateIndicesToolBar. Change and Percent are computed here from the closing value.
    ''' </summary>
    Public Sub ProcessIndex(ByVal stResp As Custom.Index)
        Try
            If Me.InvokeRequired Then
                Dim dgRpt As New dgProcessIndex(AddressOf ProcessIndex)
                Me.Invoke(dgRpt, New Object() {stResp})
            Else
                Dim objTmp As ToolStripItem = Nothing
                If gBrokerRights.SeparateIndicesToolBar Then
                    Dim tlsIdxToolStripItemCode As Integer = tlsIndices. _
                                        Items.IndexOfKey("tlsb" & CInt(stResp.IndexCode))
                    If tlsIdxToolStripItemCode <> -1 Then
                        objTmp = tlsIndices.Items(tlsIdxToolStripItemCode)
                    End If
                Else
                    Dim mnsIdxToolStripItemCode As Integer = mnsNeutrino. _
                                        Items.IndexOfKey("tlsb" & CInt(stResp.IndexCode))
                    If mnsIdxToolStripItemCode <> -1 Then
                        objTmp = mnsNeutrino.Items(mnsIdxToolStripItemCode)
                    End If
                End If

                If Not objTmp Is Nothing Then
                    UpdIndex("tlsb" & CInt(stResp.IndexCode).ToString & "Value", stResp.IndexValue)
                    ' A closing value of 0 would mean dividing by zero, so fixed "0.00" texts are
                    ' written straight to the items in its place. Example otherwise: value 22150
                    ' and close 22000 give a change of 150 and a percent of about 0.68.
                    If stResp.ClosingIndex <> 0 Then
                        UpdIndex("tlsb" & CInt(stResp.IndexCode).ToString & "Change", (stResp.IndexValue - stResp.ClosingIndex))
                        UpdIndex("tlsb" & CInt(stResp.IndexCode).ToString & "Percent", ((stResp.IndexValue / stResp.ClosingIndex - 1.0F) * 100.0F))
                    Else

                        If gBrokerRights.SeparateIndicesToolBar Then
                            tlsIndices.Items("tlsb" & CInt(stResp.IndexCode).ToString & "Change").Text = "0.00"
                            tlsIndices.Items("tlsb" & CInt(stResp.IndexCode).ToString & "Percent").Text = "0.00%"
                        Else
                            mnsNeutrino.Items("tlsb" & CInt(stResp.IndexCode).ToString & "Change").Text = "0.00"
                            mnsNeutrino.Items("tlsb" & CInt(stResp.IndexCode).ToString & "Percent").Text = "0.00%"
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    Private Delegate Sub dgProcessIndex(ByVal stResp As Custom.Index)

    ''' <summary>
    ''' This overload takes an index id and reads the cached stMDIIndex from g_slIndices. It uses
    ''' the stored Change and PercentChange, not values worked out from a closing value. An id that
    ''' is not in g_slIndices is ignored.
    ''' </summary>
    Public Sub ProcessIndices(ByVal iIdxID As Int16)
        Try
            If Me.InvokeRequired = True Then
                ' A separate delegate type is needed because this overload has a different
                ' signature. AddressOf picks the overload that matches dgProcessIndices1.
                Dim dgRpt As New dgProcessIndices1(AddressOf ProcessIndices)
                Me.Invoke(dgRpt, New Object() {iIdxID})
            Else
                Dim objIdxID As Custom.eIndices = CType(iIdxID, Custom.eIndices)
                If g_slIndices.Contains(objIdxID) = True Then
                    Dim objIndex As stMDIIndex = CType(g_slIndices.Item(objIdxID), stMDIIndex)

                    Dim iToolStripItemCode As Integer
                    Dim strKey As String = "tlsb" & iIdxID
                    If gBrokerRights.SeparateIndicesToolBar Then
                        iToolStripItemCode = tlsIndices.Items.IndexOfKey(strKey)
                    Else
                        iToolStripItemCode = mnsNeutrino.Items.IndexOfKey(strKey)
                    End If
                    If iToolStripItemCode <> -1 Then
                        UpdIndex(strKey & "Value", objIndex.Index.IndexValue)
                        UpdIndex(strKey & "Change", objIndex.Index.Change)
                        UpdIndex(strKey & "Percent", objIndex.Index.PercentChange)
                    End If
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    Private Delegate Sub dgProcessIndices1(ByVal iIdxID As Int16)

    ''' <summary>
    ''' Updates the breadth text only when the ADS name equals the string in tstMgnMtr.Tag. A null
    ''' Tag means no breadth line is shown.
    ''' </summary>
    Public Sub ProcessADS(ByVal stADS As Custom.ADST)

        Try
            If Me.InvokeRequired Then
                Dim dgRpt As New dgProcessADS(AddressOf ProcessADS)
                Me.Invoke(dgRpt, New Object() {stADS})
            Else
                If Not tstMgnMtr.Tag Is Nothing AndAlso stADS.ADSName = tstMgnMtr.Tag.ToString() Then

                    ' The turnover with strike price replaces the plain turnover when the
                    ' InclStrikePriceInTurnOver preference is set.
                    Dim dblTurnover As Double = stADS.Turnover
                    If gblPref.InclStrikePriceInTurnOver Then
                        dblTurnover = stADS.TurnoverWithStPr
                    End If

                    ' Turnover is divided by 10,000,000, so 25,000,000,000 shows as "2,500.0[T]".
                    ' With the "#" format, a count of zero prints nothing before its marker.
                    tstMgnMtr.Text = stADS.ADSName & ": " & stADS.Adv.ToString("#") & "[A] " & stADS.Dec.ToString("#") & "[D] " & stADS.Same.ToString("#") & "[S] " & (dblTurnover / 10000000.0).ToString("#,###.0") & "[T]"
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    Private Delegate Sub dgProcessADS(ByVal stADS As Custom.ADST)

    Public Sub OnConnect(ByVal Server As Custom.eServer, ByVal bConnected As Boolean)
        Try
            If Me.InvokeRequired Then
                Dim dgRpt As New dgOnConnect(AddressOf OnConnect)
                Me.Invoke(dgRpt, New Object() {Server, bConnected})
            Else
                If Server = Custom.eServer.IntSvr Then
                    Call WriteSysMsg("Interactive Server " & IIf(bConnected, "connected", "disconnected").ToString, True, False)

                    Me.mnuRCStatus.BackgroundImage = CreateCircle(bConnected, True, "")
                    Me.mnuRCStatus.Image = CreateCircle(bConnected, False, "I")

                    ' The tag is read into a local, changed and assigned back, so the change
                    ' reaches the item even if MyTag is a structure.
                    Dim t As clsMDIMenu.MyTag = Me.mnuRCStatus.Tag
                    t.Connected = bConnected
                    Me.mnuRCStatus.Tag = t
                ElseIf Server = Custom.eServer.BrokSvr Then
                    Call WriteSysMsg("Broadcast Server " & IIf(bConnected, "connected", "disconnected").ToString, True, False)

                    Me.mnuBCStatus.BackgroundImage = CreateCircle(bConnected, True, "")
                    Me.mnuBCStatus.Image = CreateCircle(bConnected, False, "B")

                    Dim t As clsMDIMenu.MyTag = Me.mnuBCStatus.Tag
                    t.Connected = bConnected
                    Me.mnuBCStatus.Tag = t
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    Private Delegate Sub dgOnConnect(ByVal Server As Custom.eServer, ByVal bConnected As Boolean)

    ''' <summary>
    ''' Gathers each MDI child's settings into one Hashtable and closes the child. It then adds the
    ''' indices, running algos, toolbar visibility and the index-view ids, and serializes it all to
    ''' WorkSpace.dat in the user's folder under the startup path.
    ''' </summary>
    Public Sub CloseFormsOnLogOff()
        Try
            If Me.InvokeRequired Then
                ' The delegate takes no parameters, so Invoke needs no argument array.
                Me.Invoke(New dgCloseFormsOnLogOff(AddressOf CloseFormsOnLogOff))
            Else
                Dim iHeight As Integer = 0, iWidth As Integer = 0
                Dim objData As New Hashtable
                For Each frmChild As Form In Me.MdiChildren

                    Dim objSettings As ArrayList = GetDet2Save(iHeight, _
                                             iWidth, _
                                             frmChild.Name.ToUpper, _
                                             frmChild, _
                                             False)
                    For Each obj As DictionaryEntry In objSettings
                        ' Hashtable.Add throws on a repeated key. The catch then logs it, the loop
                        ' stops and no workspace file is written.
                        objData.Add(obj.Key, obj.Value)
                    Next
                    ' A book window only hides when closed in a session; at logout it closes, so
                    ' that no book of this user's (with his client code) stays for the next login.
                    If TypeOf frmChild Is frmReport Then CType(frmChild, frmReport).CloseOnExit = True
                    frmChild.Close()
                Next
                ' The shared index list is stored under the main form's own name, next to fixed
                ' keys for the algos and toolbar visibility.
                objData.Add(Me.Name, g_slIndices)
                objData.Add("Algos", g_objRngAlgos)
                objData.Add("tlsNeutrino", tlsNeutrino.Visible)
                objData.Add("tlsIndices", tlsIndices.Visible)

                ' The ids are read before the index view is detached from its parent and closed,
                ' so they are stored even though the form is gone.
                If Not (g_oFrmIndView Is Nothing OrElse g_oFrmIndView.IsDisposed) Then
                    Dim arrFrms() As Int16 = g_oFrmIndView.IdxIDs
                    SetParent(g_oFrmIndView.Handle, Nothing)
                    g_oFrmIndView.Close()

                    objData.Add("frmIndView", arrFrms)
                End If

                Dim objFinalWrite As New ArrayList
                ' The file holds a one-element ArrayList that wraps the Hashtable, not the
                ' Hashtable alone.
                objFinalWrite.Add(objData)

                Dim sFIO As String = Application.StartupPath & "\" & gblVar.UserID & "\WorkSpace.dat"
                Dim objF As New ClassLibrary.clsFileIO
                objF.Serialize2File(objFinalWrite, sFIO)
                ' The running algos are this user's: saved with his workspace, not left to the next.
                g_objRngAlgos = New clsRunningAlgos
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    Private Delegate Sub dgCloseFormsOnLogOff()
End Class

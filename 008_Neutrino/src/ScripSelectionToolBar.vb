Imports ClassLibrary.mdlCommon
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.ViewInfo
Imports DevExpress.XtraBars
Imports System.Runtime.InteropServices
Imports System.Threading
Imports GalneVex.Custom
Imports System.Diagnostics

Public Class ScripSelectionToolBar
    ''' <summary>
    ''' Carries the resolved token. The Enter handlers raise it only for a nonzero token, except the
    ''' underlying Enter path, which raises 0 when any pick is "--All--". The EditValueChanged
    ''' handlers raise it whatever the lookup returned, zero included.
    ''' </summary>
    Public Event OnScripSelected(ByVal iToken As UInt32)
    ''' <summary>
    ''' Raised by ricmb_KeyDown when Escape is pressed in any of the eight combo editors, so the
    ''' host can move focus away from the toolbar.
    ''' </summary>
    Public Event OnLeaveControl()

    ''' <summary>
    ''' Win32 hook id for a low-level keyboard hook, and the key-down message value compared against
    ''' wParam in HookCallBack.
    ''' </summary>
    Private Const WH_KEYBOARD_LL = 13
    Private Const WM_KEYDOWN = &H100

    ''' <summary>
    ''' Returns the hook handle that HookCallBack and the Disposed handler need, or 0 on failure.
    ''' The last argument is the thread id; SetHook passes 0, so the hook is not bound to one
    ''' thread.
    ''' </summary>
    Public Declare Auto Function SetWindowsHookEx Lib "User32.dll" ( _
           ByVal idHook As Integer, _
           ByVal HookProc As LowLevelKeyboardProc, _
           ByVal hInstance As IntPtr, _
           ByVal wParam As Integer _
           ) _
       As Integer

    ''' <summary>
    ''' Passes the keyboard event on to the next hook in the chain; HookCallBack returns its result
    ''' as its own.
    ''' </summary>
    Public Declare Auto Function CallNextHookEx Lib "User32.dll" ( _
                ByVal idHook As Integer, _
                ByVal nCode As Integer, _
                ByVal wParam As IntPtr, _
                ByVal lParam As IntPtr) _
            As Integer

    ''' <summary>
    ''' Supplies the module handle that SetWindowsHookEx requires for the hook procedure's module.
    ''' </summary>
    Public Declare Auto Function GetModuleHandle Lib "kernel32.dll" ( _
    ByVal lpModuleName As String) As IntPtr

    ''' <summary>
    ''' Returns False when the handle is not a valid installed hook; the Disposed handler only
    ''' prints a debug line in that case.
    ''' </summary>
    Public Declare Auto Function UnhookWindowsHookEx Lib "User32.dll" ( _
                ByVal idHook As Integer) _
            As Boolean

    ''' <summary>
    ''' Delegates whose signatures mirror PopulateScripSelToolBar, PrefillSSTB and PopExpStPr, so
    ''' each can call itself again through Invoke when it runs on a thread other than the control's
    ''' UI thread.
    ''' </summary>
    Private Delegate Sub dgPopScripSelToolBar(ByVal _Seg As ExchSegment, ByVal bAddItemAll2Underlying As Boolean, _
                                             ByVal bAddItemAll2InstType As Boolean, ByVal bAddItemAll2Expiry As Boolean, _
                                             ByVal bAddItemAll2StrikePr As Boolean)
    Private Delegate Sub dgPrefillSSTB(ByVal stSSTBVal As SSTBValues)
    Private Delegate Sub dgPopExpStPr(ByVal state As Object)

    ''' <summary>
    ''' Signature the native hook calls for each keyboard event: nCode tells whether the event may
    ''' be processed, wParam is the message id and lParam points to the key data.
    ''' </summary>
    Public Delegate Function LowLevelKeyboardProc(ByVal nCode As Integer, _
                                             ByVal wParam As IntPtr, _
                                             ByVal lParam As IntPtr) As Integer

    ''' <summary>
    ''' Holds the delegate given to SetWindowsHookEx. Native code keeps only a function pointer, so
    ''' the field keeps the delegate reachable and stops the garbage collector from freeing it while
    ''' the hook is installed.
    ''' </summary>
    Private m_KeyboardProc As LowLevelKeyboardProc

    ''' <summary>
    ''' Last values the toolbar settled on (symbol, instrument type, expiry, strike price). The
    ''' EditValueChanged handlers compare the new value with the matching field and skip the lookup
    ''' and the event when nothing changed.
    ''' </summary>
    Private m_stSSTBVal As SSTBValues
    ''' <summary>
    ''' Most recent token resolved here or given by PrefillSSTB; the F3 and F8 hotkeys pass it to
    ''' the report windows.
    ''' </summary>
    Private m_iToken As UInt32
    ''' <summary>
    ''' True only while PrefillSSTB sets values in code; OnUnderlyingEditValueChanged,
    ''' OnInstTypeEditValueChanged and the underlying default in beiSegment_EditValueChanged all
    ''' return early or skip while it is set.
    ''' </summary>
    Private m_bFromCode As Boolean

    ''' <summary>
    ''' Whether each list should offer a leading "--All--" item. PopulateScripSelToolBar stores
    ''' these, and the refill methods read them later whenever a list is rebuilt.
    ''' </summary>
    Private m_bAddItemAll2Underlying As Boolean
    Private m_bAddItemAll2InstType As Boolean
    Private m_bAddItemAll2Expiry As Boolean
    Private m_bAddItemAll2StrikePr As Boolean

    ''' <summary>
    ''' Shared by every instance of the control, so the handle stored by the most recent Load is the
    ''' one that any instance's Disposed handler removes.
    ''' </summary>
    Public Shared _hookID As Int32

    Public ReadOnly Property Segment() As ExchSegment
        Get
            ' EditValue is an Object and is turned into ExchSegment by an implicit conversion,
            ' which needs the segment editor to hold a value of that enum.
            Return beiSegment.EditValue
        End Get
    End Property

    ''' <summary>
    ''' Gets the module handle of the process's main module by name and installs a low-level
    ''' keyboard hook with it. The Using blocks dispose the Process and ProcessModule objects once
    ''' the handle has been taken.
    ''' </summary>
    Public Function SetHook(ByVal proc As LowLevelKeyboardProc) As Integer
        Using curProcess As Process = Process.GetCurrentProcess()
            Using curModule As ProcessModule = curProcess.MainModule
                Return SetWindowsHookEx(WH_KEYBOARD_LL, proc, _
                  GetModuleHandle(curModule.ModuleName), 0)
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Hook procedure that turns three function keys into window commands anywhere the hook sees
    ''' them, without stopping the key from reaching its normal target.
    ''' </summary>
    Private Function HookCallBack(ByVal nCode As Integer, _
                              ByVal wParam As IntPtr, _
                              ByVal lParam As IntPtr) As Int32

        Dim iKeyVal As Integer

        ' A negative nCode means the event must be passed on untouched, and only key-down messages
        ' are acted on, so a key press opens a window once and its release does nothing.
        If nCode >= 0 AndAlso wParam = WM_KEYDOWN Then

            ' lParam points to a KBDLLHOOKSTRUCT whose first 32-bit field is the virtual-key code,
            ' which is why a plain ReadInt32 at offset 0 gives the key. For example, F3 reads as
            ' 114 and matches Keys.F3.
            iKeyVal = Marshal.ReadInt32(lParam)

            ' F1 opens a buy order form, while F3 and F8 open the order book and trade book
            ' filtered to m_iToken. OpenReportWindow gets Nothing for the Rectangle structure,
            ' which gives an empty rectangle.
            Select Case iKeyVal
                Case Keys.F1
                    OpenOrderForm(ParentForm, eOrderType.Buy, Nothing, False)
                Case Keys.F3
                    OpenReportWindow(Nothing, m_iToken, GalneVex.Custom.eRepType.OrderBook)
                Case Keys.F8
                    OpenReportWindow(Nothing, m_iToken, GalneVex.Custom.eRepType.TradeBook)
            End Select
        End If

        ' Always forwards the event, so the key still reaches other hooks and the focused window
        ' even when it also opened a window here.
        Return CallNextHookEx(_hookID, nCode, wParam, lParam)
    End Function

    ''' <summary>
    ''' Creates the delegate, keeps it in m_KeyboardProc so it stays alive, and installs the hook.
    ''' The handle goes into the shared _hookID that HookCallBack forwards with.
    ''' </summary>
    Private Sub ScripSelectionToolBar_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        'Keyboard hook
        m_KeyboardProc = New LowLevelKeyboardProc(AddressOf HookCallBack)
        _hookID = SetHook(m_KeyboardProc)
    End Sub

    ''' <summary>
    ''' Removes the hook when the control is disposed. Without this the native hook would keep
    ''' calling into a delegate owned by a control that no longer exists.
    ''' </summary>
    Private Sub ScripSelectionToolBar_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        'Keyboard unhook
        Dim bTmp As Boolean
        bTmp = UnhookWindowsHookEx(_hookID)
        If bTmp = False Then
            Debug.Print("Unhook failed")
        End If
    End Sub

    ''' <summary>
    ''' Sets up every list that does not depend on other picks, then selects a segment, which starts
    ''' the cascade through beiSegment_EditValueChanged. Called with ExchSegment.None it offers
    ''' every allowed segment and selects the first one. Called with a segment, it fixes that
    ''' segment and hides the segment selector.
    ''' </summary>
    Public Sub PopulateScripSelToolBar(Optional ByVal _Seg As ExchSegment = ExchSegment.None, _
                                       Optional ByVal bAddItemAll2Underlying As Boolean = False, _
                                       Optional ByVal bAddItemAll2InstType As Boolean = False, _
                                       Optional ByVal bAddItemAll2Expiry As Boolean = False, _
                                       Optional ByVal bAddItemAll2StrikePr As Boolean = False)
        Try


            ' When called from a worker thread, the call re-enters itself on the UI thread with
            ' the same arguments and does nothing else on the calling thread.
            If InvokeRequired Then
                Invoke(New dgPopScripSelToolBar(AddressOf PopulateScripSelToolBar), _
                           _Seg, bAddItemAll2Underlying, bAddItemAll2InstType, _
                          bAddItemAll2Expiry, bAddItemAll2StrikePr)
            Else
                Dim lSegment As ExchSegment
                ' These flags have to be stored before the lists below are filled, because
                ' FillInstType and the cascade they start read them.
                m_bAddItemAll2Underlying = bAddItemAll2Underlying
                m_bAddItemAll2InstType = bAddItemAll2InstType
                m_bAddItemAll2Expiry = bAddItemAll2Expiry
                m_bAddItemAll2StrikePr = bAddItemAll2StrikePr

                'Stop mouse scrolling throught the combboxes
                ricmbSegment.UseCtrlScroll = False
                ' With UseCtrlScroll off, the mouse wheel does not step through the combo items,
                ' so a stray scroll cannot silently change the selected instrument.
                ricmbNSEScrips.UseCtrlScroll = False
                ricmbBSEScrips.UseCtrlScroll = False
                ricmbSeries.UseCtrlScroll = False
                ricmbNMInstType.UseCtrlScroll = False
                ricmbUnderlying.UseCtrlScroll = False
                ricmbInstType.UseCtrlScroll = False
                ricmbExpiry.UseCtrlScroll = False
                ricmbStrikePrice.UseCtrlScroll = False

                ricmbNMInstType.Items.Clear()
                ' The NM instrument type list is built from the scrip master's description and
                ' value pairs: the description is shown and the value becomes EditValue, which the
                ' NM code paths compare with "XX" and pass to GetToken.
                ricmbNMInstType.Items.AddRange(Array.ConvertAll(g_objScripMaster.GetNMInstType(), Function(p) New DevExpress.XtraEditors.Controls.ImageComboBoxItem(p.Description, p.Value)))
                FillInstType(m_bAddItemAll2InstType)

                ' lSegment is set to None just before the test below, so on this path the first
                ' allowed segment is always selected. Items(0) throws on an empty list, and the
                ' Catch then logs the error.
                If _Seg = ExchSegment.None Then
                    lSegment = ExchSegment.None
                    If ricmbSegment.Items.Count > 0 Then ricmbSegment.Items.Clear()
                    ricmbSegment.Items().AddRange(GetAllSegmentsAllowedDX())
                    If lSegment = ExchSegment.None Then
                        beiSegment.EditValue = CType(ricmbSegment.Items().Item(0), ComboBoxItem).Value
                    End If

                    If (ricmbSegment.Items.Count > 0 AndAlso _
                    ricmbSegment.Items.Contains(lSegment)) Then
                        beiSegment.EditValue = lSegment
                    End If
                Else
                    ' Setting EditValue to the given segment fires beiSegment_EditValueChanged.
                    ' Hiding link 0 of the segment item leaves the user unable to switch to
                    ' another segment.
                    If ricmbSegment.Items.Count > 0 Then ricmbSegment.Items.Clear()
                    ricmbSegment.Items().AddRange(GetAllSegmentsAllowedDX())
                    beiSegment.EditValue = _Seg
                    beiSegment.Links(0).Visible = False
                End If

            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the instrument type list as "Futures", "Calls" and "Puts", with "--All--" in front
    ''' when bAddItemAll is True, and selects the first item. With the flag on the default is
    ''' therefore "--All--", and with it off the default is "Futures". Setting EditValue fires
    ''' beiInstType_EditValueChanged, which refills the expiries.
    ''' </summary>
    Private Sub FillInstType(ByVal bAddItemAll As Boolean)
        Try
            Dim stInstType() As DevExpress.XtraEditors.Controls.ImageComboBoxItem

            'Fill Instrument Types
            ricmbInstType.Items.Clear()
            If bAddItemAll Then
                ricmbInstType.Items.Add(New DevExpress.XtraEditors.Controls.ImageComboBoxItem("--All--"))
            End If

            ReDim stInstType(2)
            stInstType(0) = New DevExpress.XtraEditors.Controls.ImageComboBoxItem("Futures")
            stInstType(1) = New DevExpress.XtraEditors.Controls.ImageComboBoxItem("Calls")
            stInstType(2) = New DevExpress.XtraEditors.Controls.ImageComboBoxItem("Puts")

            ricmbInstType.Items().AddRange(stInstType)
            beiInstType.EditValue = DirectCast(ricmbInstType.Items(0), ComboBoxItem).Value
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Central cascade for a segment change. It decides which bar items are visible for the
    ''' segment, refills the list that comes next (cash scrips or underlyings), selects its first
    ''' entry so the next handler runs, and sets visibility for expiry and strike price.
    ''' </summary>
    Private Sub beiSegment_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles beiSegment.EditValueChanged
        Dim bNSECM As Boolean
        Dim bBSECM As Boolean
        Dim bOthers As Boolean
        Dim lSegment As ExchSegment
        Dim stUnderlying() As DevExpress.XtraEditors.Controls.ImageComboBoxItem
        Dim sNMInstType As String

        Try
            ' Visibility rules: NSECash shows scrip and series, BSECash shows scrip, NSEFO,
            ' NCDEXComm, MCXComm and NCME show the NM instrument type, and only BSEFO shows the
            ' plain instrument type.
            lSegment = beiSegment.EditValue

            'NSE
            beiNSEScrips.Links(0).Visible = (lSegment = ExchSegment.NSECash)
            'BSE
            beiBSEScrips.Links(0).Visible = (lSegment = ExchSegment.BSECash)
            'Series
            beiSeries.Links(0).Visible = (lSegment = ExchSegment.NSECash)
            'NM Inst Type
            beiNMInstType.Links(0).Visible = (lSegment = ExchSegment.NSEFO OrElse lSegment = ExchSegment.NCDEXComm OrElse _
                                              lSegment = ExchSegment.MCXComm OrElse lSegment = ExchSegment.NCME)
            'Inst Type
            beiInstType.Links(0).Visible = (lSegment = ExchSegment.BSEFO)

            ' For the NM segments, rerunning the NM type handler refills the underlyings filtered
            ' by the current NM type. The list is cleared first so stale underlyings from the
            ' previous segment are not shown if that handler is skipped.
            If lSegment = ExchSegment.NSEFO OrElse lSegment = ExchSegment.NCDEXComm OrElse _
               lSegment = ExchSegment.MCXComm OrElse lSegment = ExchSegment.NCME Then
                ricmbUnderlying.Items.Clear()
                If Not beiNMInstType.EditValue Is Nothing Then
                    beiNMInstType_EditValueChanged(sender, e)
                End If
            End If

            ' The first time an NM segment is shown there is no NM type yet, so the first item is
            ' chosen. That assignment fires beiNMInstType_EditValueChanged.
            If beiNMInstType.Links(0).Visible AndAlso beiNMInstType.EditValue Is Nothing Then
                beiNMInstType.EditValue = DirectCast(ricmbNMInstType.Items(0), ComboBoxItem).Value
            End If

            'Underlyings
            beiUnderlying.Links(0).Visible = lSegment <> ExchSegment.NSECash AndAlso lSegment <> ExchSegment.BSECash

            bNSECM = (lSegment = ExchSegment.NSECash)
            bBSECM = (lSegment = ExchSegment.BSECash)
            bOthers = Not (bNSECM Or bBSECM)

            ' For every non-cash segment the underlying list is rebuilt here with the "--All--"
            ' flag, replacing any list that the NM type handler filled above. The first underlying
            ' is selected only when the change does not come from PrefillSSTB, which sets its own
            ' symbol.
            If bOthers Then
                'Underlyings
                ricmbUnderlying.Items.Clear()

                stUnderlying = g_oSMOld.GetUnderlyingsDX(lSegment, m_bAddItemAll2Underlying)
                ricmbUnderlying.Items.AddRange(stUnderlying)
                If Not m_bFromCode AndAlso ricmbUnderlying.Items.Count > 0 Then
                    beiUnderlying.EditValue = DirectCast(ricmbUnderlying.Items(0), ComboBoxItem).Value
                End If
            ElseIf (lSegment = ExchSegment.NSECash) Then
                ' Picking the first cash scrip fires beiNSEScrips_EditValueChanged, which refills
                ' the series list; the BSE branch below only selects a scrip, because BSE has no
                ' series step.
                ricmbNSEScrips.Items.Clear()
                ricmbNSEScrips.Items.AddRange(g_oSMOld.GetNSEScripsDX())
                If ricmbNSEScrips.Items.Count > 0 Then
                    beiNSEScrips.EditValue = DirectCast(ricmbNSEScrips.Items(0), ComboBoxItem).Value
                End If
            ElseIf (lSegment = ExchSegment.BSECash) Then
                ricmbBSEScrips.Items.Clear()
                ricmbBSEScrips.Items.AddRange(g_oSMOld.GetBSEScripsDX())
                If ricmbBSEScrips.Items.Count > 0 Then
                    beiBSEScrips.EditValue = DirectCast(ricmbBSEScrips.Items(0), ComboBoxItem).Value
                End If
            End If

            'Expiries
            beiExpiry.Links(0).Visible = bOthers


            ' For NSEFO and MCXComm the expiry item stays visible only when the NM type is "XX" or
            ' empty, overriding the bOthers rule above. Strike price is then shown only when the
            ' plain instrument type item is visible and holds something other than "Futures" or an
            ' empty value.
            Select Case lSegment
                Case ExchSegment.NSEFO, ExchSegment.MCXComm
                    sNMInstType = beiNMInstType.EditValue.ToString
                    beiExpiry.Links(0).Visible = (sNMInstType = "XX" Or sNMInstType = "")
            End Select


            'Strike Price
            beiStrikePrice.Links(0).Visible = beiInstType.Links(0).Visible AndAlso beiInstType.EditValue.ToString <> "Futures" AndAlso beiInstType.EditValue.ToString <> ""
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Refills underlyings for the current segment filtered by the selected NM type, and selects
    ''' the first one. That assignment fires the underlying handler, which refills the instrument
    ''' types and expiries. Expiry is visible only for NM type "XX" or an empty type.
    ''' </summary>
    Private Sub beiNMInstType_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles beiNMInstType.EditValueChanged
        Dim sNMInstType As String
        Dim lSegment As ExchSegment
        Dim stUnderlying() As DevExpress.XtraEditors.Controls.ImageComboBoxItem

        Try
            lSegment = beiSegment.EditValue
            sNMInstType = beiNMInstType.EditValue.ToString

            ricmbUnderlying.Items.Clear()
            stUnderlying = g_oSMOld.GetUnderlyingsDX(lSegment, sNMInstType)
            ricmbUnderlying.Items.AddRange(stUnderlying)
            If ricmbUnderlying.Items.Count > 0 Then
                beiUnderlying.EditValue = DirectCast(ricmbUnderlying.Items(0), ComboBoxItem).Value
            End If

            beiExpiry.Links(0).Visible = (sNMInstType = "XX" Or sNMInstType = "")

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub beiBSEScrips_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles beiBSEScrips.EditValueChanged
        Try

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the series list in step with the selected cash scrip; EditValue must not be Nothing,
    ''' because ToString on it would throw into the Catch.
    ''' </summary>
    Private Sub beiNSEScrips_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles beiNSEScrips.EditValueChanged
        Try
            OnNSEScripEditValueChanged(beiNSEScrips.EditValue.ToString)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Passes the new underlying to OnUnderlyingEditValueChanged, which refills instrument types
    ''' and expiries and returns at once while m_bFromCode is set.
    ''' </summary>
    Private Sub beiUnderlying_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles beiUnderlying.EditValueChanged
        Try

            OnUnderlyingEditValueChanged(beiUnderlying.EditValue.ToString)

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub beiInstType_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles beiInstType.EditValueChanged
        Try
            Dim sInstType As String

            ' The value is trimmed before it is passed on, so the comparisons with "CALLS", "PUTS"
            ' and the like in OnInstTypeEditValueChanged are not broken by padding.
            sInstType = Conv2Str(beiInstType.EditValue).Trim
            OnInstTypeEditValueChanged(sInstType)

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

#Region " Repository Item Events "
    ''' <summary>
    ''' Runs on the in-place ComboBoxEdit, so sender is that editor. While AutoSearchText is not
    ''' empty the user is still typing to filter, and the handler returns so that partial matches do
    ''' not select a scrip. After that, the event is raised only when the scrip differs from
    ''' m_stSSTBVal.Symbol.
    ''' </summary>
    Private Sub ricmbBSEScrips_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ricmbBSEScrips.EditValueChanged
        Dim ComboEdit As DevExpress.XtraEditors.ComboBoxEdit
        Dim sNewScrip As String
        Dim iToken As UInt32
        Try
            ComboEdit = CType(sender, DevExpress.XtraEditors.ComboBoxEdit)

            If ComboEdit.AutoSearchText.Length > 0 Then Exit Sub
            sNewScrip = ComboEdit.EditValue.ToString

            If m_stSSTBVal.Symbol <> sNewScrip Then
                ' The symbol is stored before the event is raised, so a second change event for
                ' the same value is dropped by the comparison above.
                iToken = GetTokenOnBSEScripChanged(sNewScrip)
                m_stSSTBVal.Symbol = sNewScrip
                m_iToken = iToken
                RaiseEvent OnScripSelected(iToken)
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Enter resolves the typed or picked BSE scrip and raises OnScripSelected only for a nonzero
    ''' token. It then clears the auto-search text and MatchedString so the filtered list shows
    ''' every item again, and keeps focus on the scrip item. Tab is forwarded, plus and minus open
    ''' buy and sell order forms, and letters or digits open the dropdown. Escape is handled in
    ''' ricmb_KeyDown.
    ''' </summary>
    Private Sub ricmbBSEScrips_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ricmbBSEScrips.KeyDown
        Dim ComboEdit As DevExpress.XtraEditors.ComboBoxEdit
        Dim ComboViewInfo As DevExpress.XtraEditors.ViewInfo.ComboBoxViewInfo
        Dim iToken As UInt32
        Dim editItemLink As BarEditItemLink
        Dim c As Char

        Try
            If e.KeyCode = Keys.Enter Then
                ComboEdit = TryCast(sender, DevExpress.XtraEditors.ComboBoxEdit)
                ComboEdit.ClosePopup()

                ' A numeric entry is taken as the token itself, and anything else is looked up by
                ' symbol with an empty series.
                If IsNumeric(ComboEdit.EditValue) Then
                    iToken = Conv2UInt(ComboEdit.EditValue)
                Else
                    iToken = g_objScripMaster.GetToken("B", Conv2Str(ComboEdit.EditValue), "")
                End If

                If iToken <> 0 Then
                    m_iToken = iToken
                    RaiseEvent OnScripSelected(iToken)
                End If

                ComboEdit.AutoSearchText = [String].Empty
                'Use this to Reset the list that gets filtered.
                ComboViewInfo = TryCast(ComboEdit.GetViewInfo(), ComboBoxViewInfo)
                ComboViewInfo.MatchedString = [String].Empty
                'Use this to update the UI.
                ComboEdit.Invalidate()
                e.Handled = True
                beiBSEScrips.Links(0).Focus()
            ElseIf e.KeyCode = Keys.Tab Then
                SendKeys.Send("{tab}")
            ElseIf e.KeyCode = Keys.Add OrElse e.KeyCode = Keys.Oemplus Then
                OpenOrderForm(ParentForm, eOrderType.Buy, Nothing, False)
            ElseIf e.KeyCode = Keys.Subtract OrElse e.KeyCode = Keys.OemMinus Then
                OpenOrderForm(ParentForm, eOrderType.Sell, Nothing, False)
            Else

                ' KeyCode is turned into a character to test it. Letters and top-row digits map to
                ' "A"-"Z" and "0"-"9". Numpad 0-9 (96-105) map to "`" and "a"-"i", so numpad 1-9
                ' match but numpad 0 does not. F1-F11 (112-122) map to "p"-"z", so those keys also
                ' open the popup.
                c = ChrW(e.KeyCode)
                If c Like "[a-zA-Z0-9]" Then
                    editItemLink = beiBSEScrips.Links(0)
                    CType(editItemLink.ActiveEditor, PopupBaseEdit).ShowPopup()
                End If

            End If

            Exit Sub
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Double-clicking a cash NSE scrip resolves its token with the current series, in the same way
    ''' as Enter, but it does not reset the filter or move focus.
    ''' </summary>
    Private Sub ricmbNSEScrips_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ricmbNSEScrips.DoubleClick
        Dim wctlCombo As DevExpress.XtraEditors.ComboBoxEdit
        Dim iToken As UInt32

        Try
            'Same as Enter
            wctlCombo = TryCast(sender, DevExpress.XtraEditors.ComboBoxEdit)
            iToken = g_objScripMaster.GetToken("N", Conv2Str(wctlCombo.EditValue), Conv2Str(beiSeries.EditValue))
            If iToken <> 0 Then
                m_iToken = iToken
                RaiseEvent OnScripSelected(iToken)
            End If

            Exit Sub
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The series list is refilled before the token lookup, because OnNSEScripEditValueChanged also
    ''' selects the series that GetToken reads. Reversing these two steps would resolve the token
    ''' with the previous scrip's series.
    ''' </summary>
    Private Sub ricmbNSEScrips_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ricmbNSEScrips.EditValueChanged
        Dim ComboEdit As DevExpress.XtraEditors.ComboBoxEdit
        Dim sNewScrip As String
        Dim iToken As UInt32
        Try
            ComboEdit = CType(sender, DevExpress.XtraEditors.ComboBoxEdit)

            If ComboEdit.AutoSearchText.Length > 0 Then Exit Sub
            sNewScrip = ComboEdit.EditValue.ToString

            If m_stSSTBVal.Symbol <> sNewScrip Then
                OnNSEScripEditValueChanged(sNewScrip)
                iToken = g_objScripMaster.GetToken("N", sNewScrip, Conv2Str(beiSeries.EditValue))
                m_stSSTBVal.Symbol = sNewScrip
                m_iToken = iToken
                RaiseEvent OnScripSelected(iToken)
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same Enter, Tab, plus, minus and alphanumeric handling as the BSE scrip combo, except that
    ''' the token always comes from a lookup by symbol and the current series.
    ''' </summary>
    Private Sub ricmbNSEScrips_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ricmbNSEScrips.KeyDown
        Dim ComboEdit As DevExpress.XtraEditors.ComboBoxEdit
        Dim ComboViewInfo As DevExpress.XtraEditors.ViewInfo.ComboBoxViewInfo
        Dim iToken As UInt32
        Dim editItemLink As BarEditItemLink
        Dim c As Char

        Try
            If e.KeyCode = Keys.Enter Then
                ComboEdit = TryCast(sender, DevExpress.XtraEditors.ComboBoxEdit)
                ComboEdit.ClosePopup()

                iToken = g_objScripMaster.GetToken("N", Conv2Str(ComboEdit.EditValue), Conv2Str(beiSeries.EditValue))

                If iToken <> 0 Then
                    m_iToken = iToken
                    RaiseEvent OnScripSelected(iToken)
                End If

                ComboEdit.AutoSearchText = [String].Empty
                'Use this to Reset the list that gets filtered.
                ComboViewInfo = TryCast(ComboEdit.GetViewInfo(), ComboBoxViewInfo)
                ComboViewInfo.MatchedString = [String].Empty
                'Use this to update the UI.
                ComboEdit.Invalidate()
                e.Handled = True
                beiNSEScrips.Links(0).Focus()
            ElseIf e.KeyCode = Keys.Tab Then
                SendKeys.Send("{tab}")
            ElseIf e.KeyCode = Keys.Add OrElse e.KeyCode = Keys.Oemplus Then
                OpenOrderForm(ParentForm, eOrderType.Buy, Nothing, False)
            ElseIf e.KeyCode = Keys.Subtract OrElse e.KeyCode = Keys.OemMinus Then
                OpenOrderForm(ParentForm, eOrderType.Sell, Nothing, False)
            Else
                c = ChrW(e.KeyCode)
                If c Like "[a-zA-Z0-9]" Then
                    editItemLink = beiNSEScrips.Links(0)
                    CType(editItemLink.ActiveEditor, PopupBaseEdit).ShowPopup()
                End If
            End If

            Exit Sub
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub
#End Region

#Region " Repository Item Key Down Events "
    ''' <summary>
    ''' Enter resolves the token from the selected NSE scrip and the series in this editor, then
    ''' clears the filter text. This combo has no order-form or popup keys.
    ''' </summary>
    Private Sub ricmbSeries_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ricmbSeries.KeyDown
        Dim ComboEdit As DevExpress.XtraEditors.ComboBoxEdit
        Dim ComboViewInfo As DevExpress.XtraEditors.ViewInfo.ComboBoxViewInfo
        Dim iToken As UInt32

        Try
            If e.KeyCode = Keys.Enter Then
                ComboEdit = TryCast(sender, DevExpress.XtraEditors.ComboBoxEdit)
                ComboEdit.ClosePopup()

                iToken = g_objScripMaster.GetToken("N", Conv2Str(beiNSEScrips.EditValue), Conv2Str(ComboEdit.EditValue))

                If iToken <> 0 Then
                    m_iToken = iToken
                    RaiseEvent OnScripSelected(iToken)
                End If

                ComboEdit.AutoSearchText = [String].Empty
                'Use this to Reset the list that gets filtered.
                ComboViewInfo = TryCast(ComboEdit.GetViewInfo(), ComboBoxViewInfo)
                ComboViewInfo.MatchedString = [String].Empty
                'Use this to update the UI.
                ComboEdit.Invalidate()
                e.Handled = True
            ElseIf e.KeyCode = Keys.Tab Then
                SendKeys.Send("{tab}")
            End If


            Exit Sub
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' OnUnderlyingEditValueChanged runs first so the instrument type, expiry and strike editors
    ''' hold values for the new underlying by the time GetTokenOnUnderlyingChanged reads them.
    ''' </summary>
    Private Sub ricmbUnderlying_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ricmbUnderlying.EditValueChanged
        Dim ComboEdit As DevExpress.XtraEditors.ComboBoxEdit
        Dim sNewScrip As String
        Dim iToken As UInt32
        Try
            ComboEdit = CType(sender, DevExpress.XtraEditors.ComboBoxEdit)

            If ComboEdit.AutoSearchText.Length > 0 Then Exit Sub
            sNewScrip = ComboEdit.EditValue.ToString

            If m_stSSTBVal.Symbol <> sNewScrip Then
                OnUnderlyingEditValueChanged(sNewScrip)
                iToken = GetTokenOnUnderlyingChanged(sNewScrip)
                m_stSSTBVal.Symbol = sNewScrip
                m_iToken = iToken
                RaiseEvent OnScripSelected(iToken)
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Enter gathers all six picks, blanks the strike price when its item is hidden, and raises
    ''' OnScripSelected(0) when any pick is "--All--". Otherwise it raises the event only for a
    ''' nonzero token. In the "--All--" case m_iToken is left unchanged, so the F3 and F8 hotkeys
    ''' keep using the last concrete token.
    ''' </summary>
    Private Sub ricmbUnderlying_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ricmbUnderlying.KeyDown
        Dim ComboEdit As DevExpress.XtraEditors.ComboBoxEdit
        Dim ComboViewInfo As DevExpress.XtraEditors.ViewInfo.ComboBoxViewInfo
        Dim iToken As UInt32
        Dim lSegment As ExchSegment
        Dim sExpiry As String
        Dim sInstType As String
        Dim sStrikePr As String
        Dim sUnderlying As String
        Dim sNMInstType As String
        Dim c As Char
        Dim editItemLink As BarEditItemLink

        Try

            If e.KeyCode = Keys.Enter Then
                ComboEdit = TryCast(sender, DevExpress.XtraEditors.ComboBoxEdit)
                ComboEdit.ClosePopup()

                lSegment = beiSegment.EditValue
                sNMInstType = Conv2Str(beiNMInstType.EditValue)
                sUnderlying = Conv2Str(ComboEdit.EditValue)
                sInstType = Conv2Str(beiInstType.EditValue)
                sExpiry = Conv2Str(beiExpiry.EditValue)
                sStrikePr = Conv2Str(beiStrikePrice.EditValue)

                If Not beiStrikePrice.Links(0).Visible Then sStrikePr = ""

                If sNMInstType = "--All--" OrElse sUnderlying = "--All--" OrElse _
                   sInstType = "--All--" OrElse sExpiry = "--All--" OrElse sStrikePr = "--All--" Then
                    RaiseEvent OnScripSelected(0)
                Else
                    iToken = GetToken(lSegment, sNMInstType, sUnderlying, sInstType, sExpiry, sStrikePr)
                    If iToken <> 0 Then
                        m_iToken = iToken
                        RaiseEvent OnScripSelected(iToken)
                    End If
                End If

                ComboEdit.AutoSearchText = [String].Empty
                'Use this to Reset the list that gets filtered.
                ComboViewInfo = TryCast(ComboEdit.GetViewInfo(), ComboBoxViewInfo)
                ComboViewInfo.MatchedString = [String].Empty
                'Use this to update the UI.
                ComboEdit.Invalidate()
                e.Handled = True
                beiUnderlying.Links(0).Focus()
            ElseIf e.KeyCode = Keys.Tab Then
                SendKeys.Send("{tab}")
            ElseIf e.KeyCode = Keys.Add OrElse e.KeyCode = Keys.Oemplus Then
                OpenOrderForm(ParentForm, eOrderType.Buy, Nothing, False)
            ElseIf e.KeyCode = Keys.Subtract OrElse e.KeyCode = Keys.OemMinus Then
                OpenOrderForm(ParentForm, eOrderType.Sell, Nothing, False)
            Else
                c = ChrW(e.KeyCode)
                If c Like "[a-zA-Z0-9]" Then
                    editItemLink = beiUnderlying.Links(0)
                    CType(editItemLink.ActiveEditor, PopupBaseEdit).ShowPopup()
                End If
            End If
            Exit Sub
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Enter resolves the token from all six picks with this editor's NM type. Unlike the
    ''' underlying path, the strike price is passed even when its item is hidden, and GetToken
    ''' chooses which values matter for the segment.
    ''' </summary>
    Private Sub ricmbNMInstType_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ricmbNMInstType.KeyDown

        Dim ComboEdit As DevExpress.XtraEditors.ComboBoxEdit
        Dim ComboViewInfo As DevExpress.XtraEditors.ViewInfo.ComboBoxViewInfo
        Dim iToken As UInt32
        Dim lSegment As ExchSegment
        Dim sExpiry As String
        Dim sInstType As String
        Dim sStrikePr As String
        Dim sUnderlying As String
        Dim sNMInstType As String

        Try
            If e.KeyCode = Keys.Enter Then
                ComboEdit = TryCast(sender, DevExpress.XtraEditors.ComboBoxEdit)
                ComboEdit.ClosePopup()

                lSegment = beiSegment.EditValue
                sNMInstType = Conv2Str(ComboEdit.EditValue)
                sUnderlying = Conv2Str(beiUnderlying.EditValue)
                sInstType = Conv2Str(beiInstType.EditValue)
                sExpiry = Conv2Str(beiExpiry.EditValue)
                sStrikePr = Conv2Str(beiStrikePrice.EditValue)

                iToken = GetToken(lSegment, sNMInstType, sUnderlying, sInstType, sExpiry, sStrikePr)

                If iToken <> 0 Then
                    m_iToken = iToken
                    RaiseEvent OnScripSelected(iToken)
                End If

                ComboEdit.AutoSearchText = [String].Empty
                'Use this to Reset the list that gets filtered.
                ComboViewInfo = TryCast(ComboEdit.GetViewInfo(), ComboBoxViewInfo)
                ComboViewInfo.MatchedString = [String].Empty
                'Use this to update the UI.
                ComboEdit.Invalidate()
                e.Handled = True
                beiNMInstType.Links(0).Focus()
            ElseIf e.KeyCode = Keys.Tab Then
                SendKeys.Send("{tab}")
            End If

            Exit Sub
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Compared against m_stSSTBVal.InstType rather than the symbol. OnInstTypeEditValueChanged
    ''' refills expiries and strike prices before GetTokenOnInstTypeChanged reads them.
    ''' </summary>
    Private Sub ricmbInstType_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ricmbInstType.EditValueChanged
        Dim ComboEdit As DevExpress.XtraEditors.ComboBoxEdit
        Dim sNewScrip As String
        Dim iToken As UInt32
        Try
            ComboEdit = CType(sender, DevExpress.XtraEditors.ComboBoxEdit)

            If ComboEdit.AutoSearchText.Length > 0 Then Exit Sub
            sNewScrip = ComboEdit.EditValue.ToString

            If m_stSSTBVal.InstType <> sNewScrip Then
                OnInstTypeEditValueChanged(sNewScrip)
                iToken = GetTokenOnInstTypeChanged(sNewScrip)
                m_stSSTBVal.InstType = sNewScrip
                m_iToken = iToken
                RaiseEvent OnScripSelected(iToken)
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Enter resolves the token from all six picks with this editor's instrument type, then clears
    ''' the filter and keeps focus. The other keys behave as in the other combos.
    ''' </summary>
    Private Sub ricmbInstType_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ricmbInstType.KeyDown
        Dim ComboEdit As DevExpress.XtraEditors.ComboBoxEdit
        Dim ComboViewInfo As DevExpress.XtraEditors.ViewInfo.ComboBoxViewInfo
        Dim iToken As UInt32
        Dim lSegment As ExchSegment
        Dim sExpiry As String
        Dim sInstType As String
        Dim sStrikePr As String
        Dim sUnderlying As String
        Dim sNMInstType As String
        Dim c As Char
        Dim editItemLink As BarEditItemLink

        Try
            If e.KeyCode = Keys.Enter Then
                ComboEdit = TryCast(sender, DevExpress.XtraEditors.ComboBoxEdit)
                ComboEdit.ClosePopup()

                lSegment = beiSegment.EditValue
                sNMInstType = Conv2Str(beiNMInstType.EditValue)
                sUnderlying = Conv2Str(beiUnderlying.EditValue)
                sInstType = Conv2Str(ComboEdit.EditValue)
                sExpiry = Conv2Str(beiExpiry.EditValue)
                sStrikePr = Conv2Str(beiStrikePrice.EditValue)

                iToken = GetToken(lSegment, sNMInstType, sUnderlying, sInstType, sExpiry, sStrikePr)

                If iToken <> 0 Then
                    m_iToken = iToken
                    RaiseEvent OnScripSelected(iToken)
                End If

                ComboEdit.AutoSearchText = [String].Empty
                'Use this to Reset the list that gets filtered.
                ComboViewInfo = TryCast(ComboEdit.GetViewInfo(), ComboBoxViewInfo)
                ComboViewInfo.MatchedString = [String].Empty
                'Use this to update the UI.
                ComboEdit.Invalidate()
                e.Handled = True
                beiInstType.Links(0).Focus()
            ElseIf e.KeyCode = Keys.Tab Then
                SendKeys.Send("{tab}")
            ElseIf e.KeyCode = Keys.Add OrElse e.KeyCode = Keys.Oemplus Then
                OpenOrderForm(ParentForm, eOrderType.Buy, Nothing, False)
            ElseIf e.KeyCode = Keys.Subtract OrElse e.KeyCode = Keys.OemMinus Then
                OpenOrderForm(ParentForm, eOrderType.Sell, Nothing, False)
            Else
                c = ChrW(e.KeyCode)
                If c Like "[a-zA-Z0-9]" Then
                    editItemLink = beiInstType.Links(0)
                    CType(editItemLink.ActiveEditor, PopupBaseEdit).ShowPopup()
                End If
            End If
            Exit Sub
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' An expiry change only looks up the token with the new expiry and the current strike price;
    ''' it does not refill the strike price list.
    ''' </summary>
    Private Sub ricmbExpiry_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ricmbExpiry.EditValueChanged
        Dim ComboEdit As DevExpress.XtraEditors.ComboBoxEdit
        Dim sNewScrip As String
        Dim iToken As UInt32
        Try
            ComboEdit = CType(sender, DevExpress.XtraEditors.ComboBoxEdit)

            If ComboEdit.AutoSearchText.Length > 0 Then Exit Sub
            sNewScrip = ComboEdit.EditValue.ToString

            If m_stSSTBVal.Expiry <> sNewScrip Then
                iToken = GetTokenOnExpiryChanged(sNewScrip)
                m_stSSTBVal.Expiry = sNewScrip
                m_iToken = iToken
                RaiseEvent OnScripSelected(iToken)
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Enter resolves the token from all six picks with this editor's expiry. This combo has no
    ''' order-form or popup keys.
    ''' </summary>
    Private Sub ricmbExpiry_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ricmbExpiry.KeyDown
        Dim ComboEdit As DevExpress.XtraEditors.ComboBoxEdit
        Dim ComboViewInfo As DevExpress.XtraEditors.ViewInfo.ComboBoxViewInfo
        Dim iToken As UInt32
        Dim lSegment As ExchSegment
        Dim sExpiry As String
        Dim sInstType As String
        Dim sStrikePr As String
        Dim sUnderlying As String
        Dim sNMInstType As String

        Try
            If e.KeyCode = Keys.Enter Then
                ComboEdit = TryCast(sender, DevExpress.XtraEditors.ComboBoxEdit)
                ComboEdit.ClosePopup()

                lSegment = beiSegment.EditValue
                sNMInstType = Conv2Str(beiNMInstType.EditValue)
                sUnderlying = Conv2Str(beiUnderlying.EditValue)
                sInstType = Conv2Str(beiInstType.EditValue)
                sExpiry = Conv2Str(ComboEdit.EditValue)
                sStrikePr = Conv2Str(beiStrikePrice.EditValue)

                iToken = GetToken(lSegment, sNMInstType, sUnderlying, sInstType, sExpiry, sStrikePr)

                If iToken <> 0 Then
                    m_iToken = iToken
                    RaiseEvent OnScripSelected(iToken)
                End If

                ComboEdit.AutoSearchText = [String].Empty
                'Use this to Reset the list that gets filtered.
                ComboViewInfo = TryCast(ComboEdit.GetViewInfo(), ComboBoxViewInfo)
                ComboViewInfo.MatchedString = [String].Empty
                'Use this to update the UI.
                ComboEdit.Invalidate()
                e.Handled = True
                beiExpiry.Links(0).Focus()
            ElseIf e.KeyCode = Keys.Tab Then
                SendKeys.Send("{tab}")
            End If

            Exit Sub
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' A strike change looks up the token with the new strike price and the other current picks,
    ''' and remembers the strike in m_stSSTBVal.
    ''' </summary>
    Private Sub ricmbStrikePrice_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ricmbStrikePrice.EditValueChanged
        Dim ComboEdit As DevExpress.XtraEditors.ComboBoxEdit
        Dim sNewScrip As String
        Dim iToken As UInt32
        Try
            ComboEdit = CType(sender, DevExpress.XtraEditors.ComboBoxEdit)

            If ComboEdit.AutoSearchText.Length > 0 Then Exit Sub
            sNewScrip = ComboEdit.EditValue.ToString

            If m_stSSTBVal.StrikePrice <> sNewScrip Then
                iToken = GetTokenOnStrikePrChanged(sNewScrip)
                m_stSSTBVal.StrikePrice = sNewScrip
                m_iToken = iToken
                RaiseEvent OnScripSelected(iToken)
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Enter resolves the token from all six picks with this editor's strike price, then clears the
    ''' filter and keeps focus.
    ''' </summary>
    Private Sub ricmbStrikePrice_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ricmbStrikePrice.KeyDown
        Dim ComboEdit As DevExpress.XtraEditors.ComboBoxEdit
        Dim ComboViewInfo As DevExpress.XtraEditors.ViewInfo.ComboBoxViewInfo
        Dim iToken As UInt32
        Dim lSegment As ExchSegment
        Dim sExpiry As String
        Dim sInstType As String
        Dim sStrikePr As String
        Dim sUnderlying As String
        Dim sNMInstType As String
        Dim c As Char
        Dim editItemLink As BarEditItemLink

        Try
            If e.KeyCode = Keys.Enter Then
                ComboEdit = TryCast(sender, DevExpress.XtraEditors.ComboBoxEdit)
                ComboEdit.ClosePopup()

                lSegment = beiSegment.EditValue
                sNMInstType = Conv2Str(beiNMInstType.EditValue)
                sUnderlying = Conv2Str(beiUnderlying.EditValue)
                sInstType = Conv2Str(beiInstType.EditValue)
                sExpiry = Conv2Str(beiExpiry.EditValue)
                sStrikePr = Conv2Str(ComboEdit.EditValue)

                iToken = GetToken(lSegment, sNMInstType, sUnderlying, sInstType, sExpiry, sStrikePr)

                If iToken <> 0 Then
                    m_iToken = iToken
                    RaiseEvent OnScripSelected(iToken)
                End If

                ComboEdit.AutoSearchText = [String].Empty
                'Use this to Reset the list that gets filtered.
                ComboViewInfo = TryCast(ComboEdit.GetViewInfo(), ComboBoxViewInfo)
                ComboViewInfo.MatchedString = [String].Empty
                'Use this to update the UI.
                ComboEdit.Invalidate()
                e.Handled = True
                beiStrikePrice.Links(0).Focus()
            ElseIf e.KeyCode = Keys.Tab Then
                SendKeys.Send("{tab}")
            ElseIf e.KeyCode = Keys.Add OrElse e.KeyCode = Keys.Oemplus Then
                OpenOrderForm(ParentForm, eOrderType.Buy, Nothing, False)
            ElseIf e.KeyCode = Keys.Subtract OrElse e.KeyCode = Keys.OemMinus Then
                OpenOrderForm(ParentForm, eOrderType.Sell, Nothing, False)
            Else
                c = ChrW(e.KeyCode)
                If c Like "[a-zA-Z0-9]" Then
                    editItemLink = beiStrikePrice.Links(0)
                    CType(editItemLink.ActiveEditor, PopupBaseEdit).ShowPopup()
                End If
            End If

            Exit Sub
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Chooses the scrip master overload by segment. NSECurr needs only underlying and expiry,
    ''' NSEFO and MCXComm use the NM instrument type, and every other segment uses the plain
    ''' instrument type. Example: NSECurr with underlying U and expiry E calls GetToken(NSECurr, U,
    ''' E). If an exception is caught, nothing is returned, so the caller gets 0 and treats it as no
    ''' token.
    ''' </summary>
    Private Function GetToken(ByVal SegSel As ExchSegment, _
                              ByVal sNMInstType As String, _
                              ByVal sUnderlying As String, _
                              ByVal sInstType As String, _
                              ByVal sExpiry As String, _
                              ByVal sStrikePr As String) As UInt32

        Try
            If SegSel = ExchSegment.NSECurr Then
                Return g_objScripMaster.GetToken(SegSel, sUnderlying, _
                                        sExpiry)
            ElseIf SegSel = ExchSegment.NSEFO Or SegSel = ExchSegment.MCXComm Then
                Return g_objScripMaster.GetToken(SegSel, sUnderlying, _
                                        sNMInstType, sExpiry, sStrikePr)
            Else
                Return g_objScripMaster.GetToken(SegSel, sUnderlying, _
                                        sInstType, sExpiry, sStrikePr)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Function

#Region " OnKey Down for Escape Key "
    ''' <summary>
    ''' Also handles KeyDown for all eight combos, alongside each combo's own KeyDown handler, so
    ''' Escape is noticed no matter which editor has focus.
    ''' </summary>
    Private Sub ricmb_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles _
                              ricmbBSEScrips.KeyDown, ricmbNMInstType.KeyDown, _
                              ricmbInstType.KeyDown, ricmbExpiry.KeyDown, ricmbStrikePrice.KeyDown, _
                              ricmbSeries.KeyDown, ricmbNSEScrips.KeyDown, ricmbUnderlying.KeyDown
        Try
            If e.KeyCode = Keys.Escape Then
                RaiseEvent OnLeaveControl()
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Refills the series list for the NSE scrip and selects "EQ" when the list contains it,
    ''' otherwise the first series. An empty series list makes Items(0) throw, which the Catch logs.
    ''' </summary>
    Private Sub OnNSEScripEditValueChanged(ByVal sNSEScrip As String)
        Try

            If ricmbSeries.Items.Count > 0 Then ricmbSeries.Items.Clear()
            ricmbSeries.Items.AddRange(g_oSMOld.GetSeriesDX("N", sNSEScrip))

            If ricmbSeries.Items.IndexOf("EQ") = -1 Then
                beiSeries.EditValue = DirectCast(ricmbSeries.Items(0), ComboBoxItem).Value
            Else
                beiSeries.EditValue = "EQ"
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub OnBSEScripEditValueChanged(ByVal sNSEScrip As String)
        Try
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the instrument types, expiries and strike visibility for a new underlying; it does
    ''' nothing for an empty underlying or while PrefillSSTB is running.
    ''' </summary>
    Private Sub OnUnderlyingEditValueChanged(ByVal sUnderlying As String)
        Dim lSegment As ExchSegment
        Dim sInstType As String
        Dim stExpiry() As DevExpress.XtraEditors.Controls.ImageComboBoxItem
        Dim bAddItemAll As Boolean

        Try
            If sUnderlying = "" OrElse m_bFromCode Then Exit Sub

            lSegment = beiSegment.EditValue

            'Fill Instrument type
            If sUnderlying.ToUpper = "--ALL--" AndAlso m_bAddItemAll2InstType Then

                ' When the underlying is itself "--All--", no "--All--" is offered for the
                ' instrument type, so at most one level is "all". FillInstType also selects the
                ' first type, which fires OnInstTypeEditValueChanged.
                FillInstType(False)

            Else

                FillInstType(m_bAddItemAll2InstType)

            End If

            ' For the NM segments the NM type takes the place of the instrument type when expiries
            ' are fetched.
            sInstType = Conv2Str(beiInstType.EditValue)
            If lSegment = ExchSegment.NSEFO OrElse lSegment = ExchSegment.NCDEXComm OrElse _
               lSegment = ExchSegment.MCXComm OrElse lSegment = ExchSegment.NCME Then
                sInstType = beiNMInstType.EditValue.ToString
            End If

            ' The currency segments have no visible type editor, so an empty type is replaced with
            ' "CurrFut" to give the expiry lookup a type to filter on.
            If sInstType = "" AndAlso _
               (lSegment = ExchSegment.UCE OrElse lSegment = ExchSegment.MCXSXCASH OrElse _
                lSegment = ExchSegment.BSECurr OrElse lSegment = ExchSegment.NSECurr) Then
                sInstType = "CurrFut"
            End If

            If sInstType <> "" Then
                m_stSSTBVal.InstType = sInstType

                ' The expiry list gets an "--All--" item only when the flag is set and the
                ' underlying is not already "--All--". For example, with the flag on and
                ' underlying "--all--", ToUpper gives "--ALL--" and the item is left out.
                bAddItemAll = m_bAddItemAll2Expiry AndAlso sUnderlying.ToUpper <> "--ALL--"
                stExpiry = g_oSMOld.GetExpiriesDX(lSegment, sUnderlying, sInstType, bAddItemAll)

                If ricmbExpiry.Items.Count > 0 Then ricmbExpiry.Items.Clear()

                'Fill Expiry
                If stExpiry.Length > 0 Then
                    ricmbExpiry.Items.AddRange(stExpiry)

                    If ricmbExpiry.Items.Count > 0 Then

                        ' The first expiry is selected and remembered, so later token lookups and
                        ' strike fetches use it.
                        beiExpiry.EditValue = DirectCast(ricmbExpiry.Items(0), ComboBoxItem).Value
                        m_stSSTBVal.Expiry = beiExpiry.EditValue.ToString

                    End If
                End If

                ' Options-like types ("Calls", "Puts", "SPREAD", "--All--") rerun the instrument
                ' type handler, which loads strike prices, and show the strike item. Any other
                ' type hides it. The test is case-insensitive, so "Calls" becomes "CALLS" and
                ' matches.
                If sInstType.ToUpper = "CALLS" OrElse sInstType.ToUpper = "PUTS" OrElse _
                   sInstType.ToUpper = "SPREAD" OrElse sInstType.ToUpper = "--ALL--" Then
                    beiInstType_EditValueChanged(beiInstType, New System.EventArgs)
                    beiStrikePrice.Links(0).Visible = True
                Else
                    beiStrikePrice.Links(0).Visible = False
                End If

            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub


    ''' <summary>
    ''' Rebuilds expiries for the current underlying and the given type and, for options-like types,
    ''' the strike price list. For other types it hides and empties the strike editor and clears the
    ''' remembered strike. Nothing runs while PrefillSSTB is setting values or when the type or
    ''' underlying is empty.
    ''' </summary>
    Private Sub OnInstTypeEditValueChanged(ByVal sInstType As String)
        Dim lSegment As ExchSegment
        Dim sExpiry As String
        Dim sUnderlying As String
        Dim bAddItemAll As Boolean
        Dim stExpiry() As DevExpress.XtraEditors.Controls.ImageComboBoxItem
        Dim stStrikePr() As DevExpress.XtraEditors.Controls.ImageComboBoxItem

        Try
            If m_bFromCode Then Exit Sub
            sExpiry = Conv2Str(beiExpiry.EditValue).Trim
            lSegment = beiSegment.EditValue

            sUnderlying = Conv2Str(beiUnderlying.EditValue)

            If sInstType <> String.Empty AndAlso sUnderlying <> String.Empty Then

                ' The same "--All--" rule as for expiries: offered only when enabled and the
                ' underlying is not "--All--". Strike prices follow this rule below.
                bAddItemAll = m_bAddItemAll2Expiry AndAlso sUnderlying.ToUpper <> "--ALL--"
                stExpiry = g_oSMOld.GetExpiriesDX(lSegment, sUnderlying, sInstType, bAddItemAll)

                If ricmbExpiry.Items.Count > 0 Then ricmbExpiry.Items.Clear()

                'Fill Expiry
                If stExpiry.Length > 0 Then
                    ricmbExpiry.Items().AddRange(stExpiry)
                    If ricmbExpiry.Items.Count > 0 Then
                        beiExpiry.EditValue = DirectCast(ricmbExpiry.Items(0), ComboBoxItem).Value
                    End If

                End If

                If sInstType.ToUpper = "CALLS" OrElse sInstType.ToUpper = "PUTS" OrElse _
                sInstType.ToUpper = "SPREAD" OrElse sInstType.ToUpper = "--ALL--" Then

                    If sUnderlying <> "" Then

                        bAddItemAll = m_bAddItemAll2StrikePr AndAlso sUnderlying.ToUpper <> "--ALL--"
                        stStrikePr = g_oSMOld.GetStrikePricesDX(lSegment, sUnderlying, sInstType, sExpiry, bAddItemAll)

                        If stStrikePr.Length > 0 Then
                            If ricmbStrikePrice.Items.Count > 0 Then
                                ricmbStrikePrice.Items.Clear()
                            End If

                            ricmbStrikePrice.Items().AddRange(stStrikePr)
                            ' The first strike is selected and remembered, and the item is shown
                            ' only when at least one strike came back.
                            beiStrikePrice.EditValue = DirectCast(ricmbStrikePrice.Items(0), ComboBoxItem).Value
                            m_stSSTBVal.StrikePrice = beiStrikePrice.EditValue.ToString
                            beiStrikePrice.Links(0).Visible = True
                        End If
                    End If
                Else
                    beiStrikePrice.Links(0).Visible = False
                    m_stSSTBVal.StrikePrice = String.Empty
                    ricmbStrikePrice.Items.Clear()
                End If
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

#Region " Get Token in Symbol Changed Functions "
    ''' <summary>
    ''' A numeric scrip text is used as the token directly. Otherwise the token is looked up by
    ''' symbol with an empty series, and 0 comes back if an exception is caught.
    ''' </summary>
    Private Function GetTokenOnBSEScripChanged(ByVal sNewScrip As String) As UInt32
        Dim iToken As UInt32
        Try

            If IsNumeric(sNewScrip) Then
                iToken = Conv2UInt(sNewScrip)
            Else
                iToken = g_objScripMaster.GetToken("B", sNewScrip, "")
            End If

            Return iToken
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Builds the token lookup for a new underlying from the other editors. NSECurr uses only the
    ''' expiry, NSEFO adds the NM type and strike, and every other segment adds the plain type and
    ''' strike. The strike is blanked when its item is hidden, so a leftover strike cannot narrow a
    ''' futures lookup.
    ''' </summary>
    Private Function GetTokenOnUnderlyingChanged(ByVal sNewUnderlying As String) As UInt32
        Dim iToken As UInt32
        Dim eSegment As ExchSegment
        Dim sNMInstType As String
        Dim sInstType As String
        Dim sStrikePr As String

        Try
            eSegment = beiSegment.EditValue
            If eSegment = ExchSegment.NSECurr Then
                iToken = g_objScripMaster.GetToken(eSegment, sNewUnderlying, _
                                             beiExpiry.EditValue.ToString)
            ElseIf eSegment = ExchSegment.NSEFO Then
                sNMInstType = beiNMInstType.EditValue.ToString

                sStrikePr = Conv2Str(beiStrikePrice.EditValue)
                If Not beiStrikePrice.Links(0).Visible Then
                    sStrikePr = String.Empty
                End If

                iToken = g_objScripMaster.GetToken(eSegment, sNewUnderlying, _
                                             sNMInstType, beiExpiry.EditValue.ToString, _
                                             sStrikePr)
            Else
                sInstType = beiInstType.EditValue.ToString

                sStrikePr = Conv2Str(beiStrikePrice.EditValue)
                If Not beiStrikePrice.Links(0).Visible Then
                    sStrikePr = String.Empty
                End If

                iToken = g_objScripMaster.GetToken(eSegment, sNewUnderlying, _
                                             sInstType, beiExpiry.EditValue.ToString, _
                                             sStrikePr)
            End If

            ' A zero token stops in the debugger when one is attached, to catch failed lookups
            ' while developing, and has no effect otherwise.
            If iToken = 0 AndAlso Debugger.IsAttached Then Debugger.Break()
            Return iToken
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Looks up the token with the new instrument type for every segment, using the current
    ''' underlying and expiry and blanking a hidden strike. Any EditValue that is Nothing makes
    ''' ToString throw, and 0 is returned.
    ''' </summary>
    Private Function GetTokenOnInstTypeChanged(ByVal sNewInstType As String) As UInt32
        Dim iToken As UInt32
        Dim eSegment As ExchSegment
        Dim sStrikePr As String

        Try
            eSegment = beiSegment.EditValue

            sStrikePr = Conv2Str(beiStrikePrice.EditValue)
            If Not beiStrikePrice.Links(0).Visible Then
                sStrikePr = String.Empty
            End If


            iToken = g_objScripMaster.GetToken(eSegment, beiUnderlying.EditValue.ToString, _
                                         sNewInstType, beiExpiry.EditValue.ToString, _
                                         sStrikePr)

            If iToken = 0 AndAlso Debugger.IsAttached Then Debugger.Break()
            Return iToken
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Segment dispatch like GetTokenOnUnderlyingChanged, with the new expiry in place of the
    ''' expiry editor's value.
    ''' </summary>
    Private Function GetTokenOnExpiryChanged(ByVal sNewExpiry As String) As UInt32
        Dim iToken As UInt32
        Dim eSegment As ExchSegment
        Dim sNMInstType As String
        Dim sInstType As String
        Dim sStrikePr As String

        Try
            eSegment = beiSegment.EditValue

            If eSegment = ExchSegment.NSECurr Then
                iToken = g_objScripMaster.GetToken(eSegment, beiUnderlying.EditValue.ToString, _
                                                   sNewExpiry)
            ElseIf eSegment = ExchSegment.NSEFO Then
                sNMInstType = beiNMInstType.EditValue.ToString

                sStrikePr = Conv2Str(beiStrikePrice.EditValue)
                If Not beiStrikePrice.Links(0).Visible Then
                    sStrikePr = String.Empty
                End If


                iToken = g_objScripMaster.GetToken(eSegment, beiUnderlying.EditValue.ToString, _
                                                   sNMInstType, sNewExpiry, sStrikePr)

            Else
                sInstType = beiInstType.EditValue.ToString

                sStrikePr = Conv2Str(beiStrikePrice.EditValue)
                If Not beiStrikePrice.Links(0).Visible Then
                    sStrikePr = String.Empty
                End If

                iToken = g_objScripMaster.GetToken(eSegment, beiUnderlying.EditValue.ToString, _
                                                   sInstType, sNewExpiry, sStrikePr)
            End If

            If iToken = 0 AndAlso Debugger.IsAttached Then Debugger.Break()
            Return iToken
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Segment dispatch like the others with the new strike price. NSECurr ignores it because its
    ''' overload takes only underlying and expiry.
    ''' </summary>
    Private Function GetTokenOnStrikePrChanged(ByVal sNewStrikePr As String) As UInt32
        Dim iToken As UInt32
        Dim eSegment As ExchSegment

        Try
            eSegment = beiSegment.EditValue

            If eSegment = ExchSegment.NSECurr Then
                iToken = g_objScripMaster.GetToken(eSegment, beiUnderlying.EditValue.ToString, _
                                                   beiExpiry.EditValue.ToString)
            ElseIf eSegment = ExchSegment.NSEFO Then
                iToken = g_objScripMaster.GetToken(eSegment, beiUnderlying.EditValue.ToString, beiNMInstType.EditValue.ToString, _
                                                   beiExpiry.EditValue.ToString, sNewStrikePr)
            Else
                iToken = g_objScripMaster.GetToken(eSegment, beiUnderlying.EditValue.ToString, beiInstType.EditValue.ToString, _
                                                   beiExpiry.EditValue.ToString, sNewStrikePr)
            End If

            If iToken = 0 AndAlso Debugger.IsAttached Then Debugger.Break()
            Return iToken

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function
#End Region

    ''' <summary>
    ''' Shows one of the report windows kept in globals, creating it only when it is missing or
    ''' disposed, so repeated hotkeys reuse a single window per report type. The rectangle is used
    ''' only when a window is created. A window that already exists only gets a new token, a report
    ''' type, a title and a refresh.
    ''' </summary>
    Private Sub OpenReportWindow(ByVal rect As Rectangle, Optional ByVal iToken As UInt32 = 0, _
                                 Optional ByVal RepType As eRepType = eRepType.All)
        Dim wfrmReport As frmReport

        Try

            If RepType = eRepType.OrderBook Then

                If g_objFrmOrdBook Is Nothing OrElse g_objFrmOrdBook.IsDisposed Then

                    ' The name given to the constructor matches the Name set below, so a recreated
                    ' window carries the same identity as the one it replaces.
                    g_objFrmOrdBook = New frmReport(rect, ("g_objFrmOrdBook"))

                End If

                wfrmReport = g_objFrmOrdBook
                wfrmReport.Token = iToken
                wfrmReport.RepType = RepType
                wfrmReport.MdiParent = g_objMDINeutrino
                wfrmReport.StartPosition = FormStartPosition.Manual

                ' The window is set TopMost and brought to front before Show, so it appears above
                ' other windows when the hotkey opens it.
                wfrmReport.TopMost = True
                wfrmReport.BringToFront()

                wfrmReport.Text = "Order Book"
                wfrmReport.Name = "g_objFrmOrdBook"

                wfrmReport.Show()
                ' ShowOrders, ShowTrades or ShowNetPosn reloads the content after Token and
                ' RepType are set, so an existing window shows data for the new token.
                wfrmReport.ShowOrders()
                wfrmReport.Focus()

                wfrmReport = Nothing

            ElseIf RepType = eRepType.TradeBook Then

                If g_objFrmTrdBook Is Nothing OrElse g_objFrmTrdBook.IsDisposed Then

                    g_objFrmTrdBook = New frmReport(rect, ("g_objFrmTrdBook"))

                End If


                wfrmReport = g_objFrmTrdBook
                wfrmReport.Token = iToken
                wfrmReport.RepType = RepType
                wfrmReport.MdiParent = g_objMDINeutrino
                wfrmReport.StartPosition = FormStartPosition.Manual

                wfrmReport.TopMost = True
                wfrmReport.BringToFront()

                wfrmReport.Text = "Trade Book"
                wfrmReport.Name = "g_objFrmTrdBook"

                wfrmReport.Show()
                wfrmReport.ShowTrades()
                wfrmReport.Focus()

                wfrmReport = Nothing
            ElseIf RepType = eRepType.NetPosn Then

                If g_objFrmNetPosn Is Nothing OrElse g_objFrmNetPosn.IsDisposed Then

                    g_objFrmNetPosn = New frmReport(rect, ("g_objFrmNetPosn"))

                End If


                wfrmReport = g_objFrmNetPosn
                wfrmReport.Token = iToken
                wfrmReport.RepType = RepType
                wfrmReport.MdiParent = g_objMDINeutrino
                wfrmReport.StartPosition = FormStartPosition.Manual

                wfrmReport.TopMost = True
                wfrmReport.BringToFront()

                wfrmReport.Text = "Net Position"
                wfrmReport.Name = "g_objFrmNetPosn"

                wfrmReport.Show()
                wfrmReport.ShowNetPosn()
                wfrmReport.Focus()

                wfrmReport = Nothing
            ElseIf RepType = eRepType.SpreadOrderBook AndAlso gBrokerRights.AllowSpread Then

                If g_objFrmSPDOrdBook Is Nothing OrElse g_objFrmSPDOrdBook.IsDisposed Then

                    g_objFrmSPDOrdBook = New frmReport(rect, ("g_objFrmSPDOrdBook"))

                End If


                wfrmReport = g_objFrmSPDOrdBook
                wfrmReport.Token = iToken
                wfrmReport.RepType = RepType
                wfrmReport.MdiParent = g_objMDINeutrino
                wfrmReport.StartPosition = FormStartPosition.Manual

                wfrmReport.TopMost = True
                wfrmReport.BringToFront()

                wfrmReport.Text = "Spread Order Book"
                wfrmReport.Name = "g_objFrmSPDOrdBook"

                wfrmReport.Show()
                wfrmReport.ShowOrders()
                wfrmReport.Focus()

                wfrmReport = Nothing
            End If
            ' Updated for every call, including report types that opened nothing.
            g_LastKeyPressAt = GetDate()

        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Fills the toolbar from stored values without letting the cascades overwrite them. The
    ''' segment is set with m_bFromCode on, so the first underlying is not picked by default. For
    ''' non-cash segments all four picks are set with the flag on, and expiries and strike prices
    ''' are then loaded on a worker thread. The remembered values and token are copied first, so
    ''' change handlers that fire compare against the new values and stay quiet.
    ''' </summary>
    Public Sub PrefillSSTB(ByVal stSSTBVal As SSTBValues)
        Try
            If InvokeRequired Then
                Invoke(New dgPrefillSSTB(AddressOf PrefillSSTB), _
                       stSSTBVal)
            Else
                m_stSSTBVal = stSSTBVal
                m_iToken = stSSTBVal.Token

                m_bFromCode = True
                ' m_bFromCode is turned off straight after the segment is set. For cash segments
                ' the handler has already picked the first scrip, and the assignments below
                ' replace it.
                beiSegment.EditValue = stSSTBVal.ExchSeg
                m_bFromCode = False

                If stSSTBVal.ExchSeg = ExchSegment.BSECash Then
                    beiBSEScrips.EditValue = stSSTBVal.Symbol
                ElseIf stSSTBVal.ExchSeg = ExchSegment.NSECash Then
                    beiNSEScrips.EditValue = stSSTBVal.Symbol
                    beiSeries.EditValue = stSSTBVal.Series
                Else
                    m_bFromCode = True
                    beiUnderlying.EditValue = stSSTBVal.Symbol
                    beiInstType.EditValue = stSSTBVal.InstType
                    beiExpiry.EditValue = stSSTBVal.Expiry
                    ' The strike price is set only when the instrument type is not "XX".
                    If beiInstType.EditValue.ToString <> "XX" Then
                        beiStrikePrice.EditValue = stSSTBVal.StrikePrice
                    End If
                    m_bFromCode = False

                    ' Fetching expiries and strike prices for the underlying can take time, so it
                    ' is queued to the thread pool and the UI thread returns at once.
                    ThreadPool.QueueUserWorkItem(AddressOf PopExpStPr, Nothing)
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' First called on a pool thread: it fetches the expiry list and, for options-like types with
    ''' an underlying, the strike list from m_stSSTBVal. It then runs again on the UI thread through
    ''' Invoke, where the fetch is repeated and the Else branch loads the combos. The prefilled
    ''' expiry and strike are selected instead of the first item.
    ''' </summary>
    Private Sub PopExpStPr(ByVal state As Object)
        Dim stExpiry() As DevExpress.XtraEditors.Controls.ImageComboBoxItem
        Dim stStrikePr() As DevExpress.XtraEditors.Controls.ImageComboBoxItem
        Dim bAddItemAll As Boolean
        Dim lSegment As ExchSegment
        Dim sUnderlying As String
        Dim sInstType As String
        Try
            bAddItemAll = m_bAddItemAll2Expiry AndAlso m_stSSTBVal.Symbol.ToUpper <> "--ALL--"
            lSegment = beiSegment.EditValue
            sUnderlying = m_stSSTBVal.Symbol
            sInstType = m_stSSTBVal.InstType
            stExpiry = g_oSMOld.GetExpiriesDX(lSegment, sUnderlying, sInstType, bAddItemAll)
            ' Starts the strike array empty (upper bound -1, length 0), so the Length test below
            ' is false when no strikes were fetched.
            ReDim stStrikePr(-1)

            If sInstType.ToUpper = "CALLS" OrElse sInstType.ToUpper = "PUTS" OrElse _
            sInstType.ToUpper = "SPREAD" OrElse sInstType.ToUpper = "--ALL--" Then
                'Load Strike Price for combo that is visible
                If sUnderlying <> String.Empty Then
                    bAddItemAll = m_bAddItemAll2StrikePr AndAlso sUnderlying.ToUpper <> "--ALL--"
                    stStrikePr = g_oSMOld.GetStrikePricesDX(lSegment, sUnderlying, sInstType, m_stSSTBVal.Expiry, bAddItemAll)
                End If
            End If

            If InvokeRequired Then
                Invoke(New dgPopExpStPr(AddressOf PopExpStPr), _
                state)
            Else
                'Load Expiry
                If ricmbExpiry.Items.Count > 0 Then ricmbExpiry.Items.Clear()

                If stExpiry.Length > 0 Then
                    ricmbExpiry.Items().AddRange(stExpiry)
                    If ricmbExpiry.Items.Count > 0 Then
                        ' Selects the prefilled expiry rather than the first item. If that expiry
                        ' is not in the new list the editor still holds the value.
                        beiExpiry.EditValue = m_stSSTBVal.Expiry
                    End If
                End If

                'Load Strike Price
                If sInstType.ToUpper = "CALLS" OrElse sInstType.ToUpper = "PUTS" OrElse _
                   sInstType.ToUpper = "SPREAD" OrElse sInstType.ToUpper = "--ALL--" Then
                    If sUnderlying <> String.Empty Then
                        If stStrikePr.Length > 0 Then
                            If ricmbStrikePrice.Items.Count > 0 Then ricmbStrikePrice.Items.Clear()
                            ricmbStrikePrice.Items().AddRange(stStrikePr)
                            ' The strike is read back from the editor into m_stSSTBVal, so the
                            ' remembered value matches what the editor holds and a later strike
                            ' change is compared against it.
                            beiStrikePrice.EditValue = m_stSSTBVal.StrikePrice
                            m_stSSTBVal.StrikePrice = beiStrikePrice.EditValue.ToString
                            beiStrikePrice.Links(0).Visible = True
                        End If
                    End If
                Else
                    ' For types without strike prices the strike item is hidden and both the list
                    ' and the remembered strike are emptied, so no strike is passed into later
                    ' lookups.
                    beiStrikePrice.Links(0).Visible = False
                    m_stSSTBVal.StrikePrice = String.Empty
                    ricmbStrikePrice.Items.Clear()
                End If
            End If

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
End Class

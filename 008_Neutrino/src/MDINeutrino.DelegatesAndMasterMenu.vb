' Holds part of the main MDI form: delegate types for moving calls from worker threads onto the UI
' thread, handlers for the master and tools menu items, and public methods that show or close
' shared child windows. Every public method checks InvokeRequired and, if needed, calls itself
' again through Invoke with a matching delegate, so any thread may call it. Child windows live in
' global g_ variables. An existing window is reused while it is alive, and a new one is built when
' the variable is Nothing or the form is disposed. Progress windows come in show and close pairs:
' ShowRepDnldProg with CloseRepDnldProg, and ShowMstProcProg with CloseLoadMast. Each method
' catches its own exceptions and passes them to ErrorLog instead of raising them to the caller.
Imports System.Drawing
Imports System.ServiceProcess
Imports System.Runtime
Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.Win32
Imports ClassLibrary
Imports GalneVex
Imports GalneVex.Custom
Imports ClientServer.clsServer
Imports ClientServer.clsServer.clClientServer
Imports ClientServer.mdlClientServer
Imports FormSettings.clsFormSettings
Imports GridSettings.clsGridSettings
Imports FormSettings.mdlFormSettings
Imports weCharts.clsweCharts
Imports CollectionMgmt.clsCltn.clsCltn
Imports clsCalcPnl.clsClCalc
Imports weTechStudies.mdlTechStudies
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraBars
Imports System.Data.SQLite
Imports xtb


Partial Public Class MDINeutrino
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each delegate's parameter list must match the method it wraps exactly, because
    ''' Control.Invoke passes its extra arguments to the delegate by position.
    ''' </summary>
    Private Delegate Sub dgOpenPwdChgForm(ByVal sMsg As String)

    Private Delegate Sub dgAssignMenuPermissions()

    Private Delegate Sub dgCloseAlllinks()

    Private Delegate Sub dgShowForgotPwd()

    Private Delegate Sub dlgShowUsrMsg(ByVal State As Object)
    Private Delegate Sub dlgShowHOMsg(ByVal State As Object)
    Private Delegate Sub dlgShowTrdCnfdMsg(ByVal State As Object)

    Private Delegate Sub dgPopUpMsg(ByVal Msg As String, ByVal Buttons As MsgBoxStyle, ByVal Title As Object)

    Private Delegate Sub dgChangeExchStatus(stStatus As MarketStatusResponse)




    ''' <summary>
    ''' The two market-watch delegates differ only in the token array type, String here and UInt32
    ''' on the next line, so each must be paired with the overload that takes that type.
    ''' </summary>
    Private Delegate Sub dgOpenSpdMW(rect As Rectangle, aTokens() As String, sStockListName As String, bWasDirty As Boolean, sDDEFileName As String, iID As Integer, bRestoreTokens As Boolean, bRestoreLastMW As Boolean)
    Private Delegate Sub dgOpenMarketWatch(rect As Rectangle, aTokens() As UInt32, sStockListName As String, bWasDirty As Boolean, sDDEFileName As String, iID As Integer, bRestoreTokens As Boolean, bRestoreLastMW As Boolean)

    Private Delegate Sub dgStartTimer()

    ''' <summary>
    ''' These signatures match System.Timers.Timer Elapsed handlers, which run on thread-pool
    ''' threads unless a synchronizing object is set; that is why such handlers need a delegate to
    ''' reach the UI thread.
    ''' </summary>
    Private Delegate Sub dgUpdTime(ByVal Sender As Object, ByVal e As System.Timers.ElapsedEventArgs)
    Private Delegate Sub dgchkLockPC(ByVal Sender As Object, ByVal e As System.Timers.ElapsedEventArgs)


    Private Delegate Sub dgOnTimerElapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs)

    Private Delegate Sub dgUpdPGB(ByVal iCurr As Integer, ByVal iTotal As Integer)

    Private Delegate Sub dgCreateMDIForm()


    Private Delegate Sub dgRestartChkLockPC()

    Private Delegate Sub dgCreateMenus()

    Private Delegate Sub dgUpdateMgnMeter(ByVal sngPerc As Single)


    Private Delegate Sub dgCloseRepDnldProg()
    Private Delegate Sub dgShowRepDnldProg(ByVal RepType As eRepType, ByVal iCurr As Integer, ByVal iMax As Integer)

    Private Delegate Sub dgCloseLoadMast()
    Private Delegate Sub dgShowMstProcProg(ByVal iCurr As Integer, ByVal iMax As Integer)

    Private Delegate Sub dgShowPktRecvTime(ByVal dtTime As DateTime)

    Private Delegate Sub dgShowQryOrdBk(ByVal dr() As DataRow, ByVal sClCd As String)
    Private Delegate Sub dgShowQryTrdBk(ByVal dr() As DataRow, ByVal sClCd As String)
    Private Delegate Sub dgShowQryNetPosn(ByVal dr() As DataRow, ByVal sClCd As String)

    Private Delegate Sub dgClearLiveCallsGrid()
    Private Delegate Sub dgOpenNotifForm()
    Private Delegate Sub dgNewNotif(stCall As MktCall)


    Private Delegate Sub dgOpenMarginStat(ByVal sClCd As String)

    Private Delegate Sub dgStopPnlMsgTimer(ByVal Sender As Object, ByVal e As System.Timers.ElapsedEventArgs)

    Private Delegate Sub dgClearAllIndices()

    Private Delegate Sub dgLoadMDWnds()
    ''' <summary>
    ''' From here, several delegates (dgModifyClient, dgModifyMargin, dgReOpenRepWnd) are the ones
    ''' the public methods below use to re-enter themselves on the UI thread.
    ''' </summary>
    Private Delegate Sub dgModifyClient(ByVal sClientCode As String)
    Private Delegate Sub dgModifyMargin(ByVal sClientCode As String, ByVal ClType As eClientType)
    Private Delegate Sub dgProcessHoldings(ByVal aHldgData() As HoldingData, ByVal sClCd As String)
    Private Delegate Sub dgReOpenRepWnd(ByVal RepType As eRepType)
    Private Delegate Sub dgRestoreWorkSpace()
    Private Delegate Sub dgShowADSTOnToolBar(ByVal stADST As ADST, ByVal bShow As Boolean)
    Private Delegate Sub dgShowCaption()
    Private Delegate Sub dgShowIndexOnToolBar(ByVal stIdx As stMDIIndex)
    Private Delegate Sub dgShowMktAlertMsg(ByVal State As Object)
    Private Delegate Sub dgUpdActTime()
    Private Delegate Sub dgUpdateIndicesFontColor()

    Private Sub mnuMst_AllClients_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMst_AllClients.Click
        Try

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub mnuMst_AddNewClient_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMst_AddNewClient.Click
        Try


        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub mnuMst_ModifyClient_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMst_ModifyClient.Click
        Try
            ' Called with no argument, so the optional client code takes its default.
            ModifyClient()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub mnuMst_BulkNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMst_BulkNew.Click
        Try

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub mnuTools_Options_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTools_Options.Click
        Try
            ' Registers the preferences form key against this menu item through Add2HT, the same
            ' call the margin and notification windows make before they open.
            Add2HT("g_ofrmPref", Me.mnuTools_Options)

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub mnuMst_ResetLimit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMst_ResetLimit.Click
        Try
            ' Uses both defaults, the empty client code and eClientType.Client.
            ModifyMargin()

        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub ModifyClient(Optional ByVal sClientCode As String = "")
        Try
            If Me.InvokeRequired = True Then
                ' Invoke blocks until the UI thread has run the call. A delegate cannot carry
                ' optional parameters, so the argument is always passed explicitly.
                Me.Invoke(New dgModifyClient(AddressOf ModifyClient), sClientCode)
            Else

            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub ModifyMargin(Optional ByVal sClientCode As String = "", Optional ByVal ClType As eClientType = eClientType.Client)
        Try
            If Me.InvokeRequired = True Then
                ' Both arguments are forwarded, so a worker-thread caller's client type reaches
                ' the UI-thread run unchanged.
                Me.Invoke(New dgModifyMargin(AddressOf ModifyMargin), sClientCode, ClType)
            Else
                ' The key given to Add2HT is the same string as the form Name set below, even
                ' though the variable is g_ofrmUpdMargin; keep the two strings in step if either
                ' changes.
                Add2HT("g_ofrmMargin", Me.mnuUpdMargin)
                ' Closing a modeless form disposes it, so a closed margin window is replaced by a
                ' new instance instead of being shown again.
                If IsNothing(g_ofrmUpdMargin) = True OrElse g_ofrmUpdMargin.IsDisposed = True Then
                    g_ofrmUpdMargin = New frmUpdMargin()
                End If
                With g_ofrmUpdMargin
                    .MdiParent = Me
                    .StartPosition = FormStartPosition.CenterScreen
                    .BringToFront()
                    ' The client code is set on every call, so a reused window switches to the
                    ' newly requested client.
                    .ClientCode = sClientCode
                    .Name = "g_ofrmMargin"
                End With

                ShowForm(g_ofrmUpdMargin, False)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub ShowRepDnldProg(ByVal RepType As eRepType, ByVal iCurr As Integer, ByVal iMax As Integer)
        Try
            If Me.InvokeRequired = True Then
                Me.Invoke(New dgShowRepDnldProg(AddressOf ShowRepDnldProg), RepType, iCurr, iMax)
            Else
                If IsNothing(g_ofrmRepDnldProg) = True OrElse g_ofrmRepDnldProg.IsDisposed = True Then
                    ' The window is built with an empty Rectangle; after that it is only parented,
                    ' shown and updated.
                    g_ofrmRepDnldProg = New frmRepDnldProg(New Rectangle(0, 0, 0, 0))
                End If
                ' The parent is the form held in g_objMDINeutrino, not Me.
                g_ofrmRepDnldProg.MdiParent = g_objMDINeutrino

                ' Show does nothing to an already visible form, so BringToFront is what brings it
                ' back above other child windows on each progress tick.
                g_ofrmRepDnldProg.Show()
                g_ofrmRepDnldProg.BringToFront()

                ' Passes the report type with the current count and maximum, for example 3 and 10
                ' for the third of ten steps.
                g_ofrmRepDnldProg.UpdProg(RepType, iCurr, iMax)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub CloseRepDnldProg()
        Try
            If Me.InvokeRequired = True Then
                Me.Invoke(New dgCloseRepDnldProg(AddressOf CloseRepDnldProg))
            Else
                ' Assumes ShowRepDnldProg has already run; if the variable is still Nothing, the
                ' resulting exception is caught and logged.
                g_ofrmRepDnldProg.Close()
                ' Mono keeps a window open that is closed while another is modal (the login's
                ' trusted-machine question): it is hidden (which takes it off the Windows list) and
                ' goes all the same.
                If Not g_ofrmRepDnldProg.IsDisposed Then g_ofrmRepDnldProg.Hide() : g_ofrmRepDnldProg.Dispose()
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub ShowMstProcProg(ByVal iCurr As Integer, ByVal iMax As Integer)
        Try
            If Me.InvokeRequired = True Then
                Me.Invoke(New dgShowMstProcProg(AddressOf ShowMstProcProg), iCurr, iMax)
            Else

                ' MdiParent, manual positioning, TopMost and Show are applied only when the window
                ' is created, so later calls only update the progress values.
                If IsNothing(g_objFrmLoadMasters) = True OrElse g_objFrmLoadMasters.IsDisposed = True Then
                    g_objFrmLoadMasters = New frmLoadMasters(New Rectangle(0, 0, 0, 0))
                    g_objFrmLoadMasters.MdiParent = Me
                    g_objFrmLoadMasters.StartPosition = FormStartPosition.Manual
                    g_objFrmLoadMasters.TopMost = True
                    g_objFrmLoadMasters.Show()
                End If
                ' Receives the current step and the total, for example 40 of 200.
                g_objFrmLoadMasters.UpdProg(iCurr, iMax)

            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try


    End Sub

    Public Sub CloseLoadMast()
        Try
            If Me.InvokeRequired = True Then
                Me.Invoke(New dgCloseLoadMast(AddressOf CloseLoadMast))
            Else
                ' Like CloseRepDnldProg, this expects the window to exist and logs the exception
                ' if ShowMstProcProg never created it.
                g_objFrmLoadMasters.Close()
                ' Mono keeps a window open that is closed while another is modal (the login's
                ' trusted-machine question): it is hidden (which takes it off the Windows list) and
                ' goes all the same.
                If Not g_objFrmLoadMasters.IsDisposed Then g_objFrmLoadMasters.Hide() : g_objFrmLoadMasters.Dispose()
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub ShowQryOrdBk(ByVal dr() As DataRow, ByVal sClCd As String)
        Try
            If Me.InvokeRequired = True Then
                ' The rows array is passed by reference across the thread switch, so the UI thread
                ' reads the same DataRow objects the caller built.
                Me.Invoke(New MDINeutrino.dgShowQryOrdBk(AddressOf Me.ShowQryOrdBk), dr, sClCd)
            Else
                ' One order-book window is shared by all queries, so querying a second client
                ' replaces the first client's rows and title.
                If IsNothing(g_ofrmQryOrdBk) = True OrElse g_ofrmQryOrdBk.IsDisposed = True Then
                    g_ofrmQryOrdBk = New frmReport(New Rectangle(0, 0, 0, 0), "")
                End If
                With g_ofrmQryOrdBk
                    .RepType = eRepType.OrderBook
                    .MdiParent = Me
                    .StartPosition = FormStartPosition.Manual
                    .TopMost = True
                    .BringToFront()
                    ' The client code goes into the caption, for example sClCd "C01" gives "Order
                    ' Book for C01".
                    .Text = "Order Book for " & sClCd
                    .Name = "g_ofrmQryOrdBk"
                    .CloseOnExit = True
                    .QryClCd = sClCd

                    ' The window is shown before DisplayOrdBook loads the rows, and focus is set
                    ' last.
                    ShowForm(g_ofrmQryOrdBk, False)
                    .DisplayOrdBook(dr)
                    .Focus()
                End With
            End If
        Catch ex As System.Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub ShowQryTrdBk(ByVal dr() As DataRow, ByVal sClCd As String)
        Try
            If Me.InvokeRequired = True Then
                Me.Invoke(New MDINeutrino.dgShowQryTrdBk(AddressOf Me.ShowQryTrdBk), dr, sClCd)
            Else
                ' Same pattern as the order book, with the trade-book report type, caption, name
                ' and DisplayTrdBook.
                If IsNothing(g_ofrmQryTrdBk) = True OrElse g_ofrmQryTrdBk.IsDisposed = True Then
                    g_ofrmQryTrdBk = New frmReport(New Rectangle(0, 0, 0, 0), "")
                End If
                With g_ofrmQryTrdBk
                    .RepType = eRepType.TradeBook
                    .MdiParent = Me
                    .StartPosition = FormStartPosition.Manual
                    .TopMost = True
                    .BringToFront()
                    .Text = "Trade Book for " & sClCd
                    .Name = "g_ofrmQryTrdBk"
                    .CloseOnExit = True
                    .QryClCd = sClCd

                    ShowForm(g_ofrmQryTrdBk, False)
                    .DisplayTrdBook(dr)
                    .Focus()
                End With
            End If
        Catch ex As System.Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub ShowQryNetPosn(ByVal dr() As DataRow, ByVal sClCd As String)
        Try
            If Me.InvokeRequired = True Then
                Me.Invoke(New MDINeutrino.dgShowQryNetPosn(AddressOf Me.ShowQryNetPosn), dr, sClCd)
            Else
                ' Same pattern again, for net position, with the NetPos report type and
                ' DisplayNetPosn filling the rows.
                If IsNothing(g_ofrmQryNetPosn) = True OrElse g_ofrmQryNetPosn.IsDisposed = True Then
                    g_ofrmQryNetPosn = New frmReport(New Rectangle(0, 0, 0, 0), "")
                End If
                With g_ofrmQryNetPosn
                    .RepType = eRepType.NetPos
                    .MdiParent = Me
                    .StartPosition = FormStartPosition.Manual
                    .TopMost = True
                    .BringToFront()
                    .Text = "Net Position for " & sClCd
                    .Name = "g_ofrmQryNetPosn"
                    .CloseOnExit = True
                    .QryClCd = sClCd

                    ShowForm(g_ofrmQryNetPosn, False)
                    .DisplayNetPosn(dr)
                    .Focus()
                End With
            End If
        Catch ex As System.Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub OpenNotifForm()
        Try
            If Me.InvokeRequired = True Then
                Me.Invoke(New dgOpenNotifForm(AddressOf OpenNotifForm))
            Else
                ' Registers the key that matches the Name set below, as ModifyMargin does for its
                ' window.
                Add2HT("g_ofrmNotif", Me.mnuNotif)
                If IsNothing(g_ofrmNotif) = True OrElse g_ofrmNotif.IsDisposed = True Then
                    g_ofrmNotif = New frmNotif(New Rectangle(0, 0, 0, 0))
                End If
                With g_ofrmNotif
                    .MdiParent = Me
                    .StartPosition = FormStartPosition.Manual
                    .TopMost = True
                    .Name = "g_ofrmNotif"
                End With

                ShowForm(g_ofrmNotif, False)
            End If
        Catch ex As System.Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub NewNotif(ByVal stCall As MktCall)
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New MDINeutrino.dgNewNotif(AddressOf NewNotif), stCall)
            Else
                ' A notification becomes a popup from Notif when the window is missing, disposed
                ' or hidden; otherwise it is added to the open window.
                If g_ofrmNotif Is Nothing OrElse g_ofrmNotif.IsDisposed = True OrElse g_ofrmNotif.Visible = False Then
                    Notif.Show(Me, "New Notification", stCall.Msg, String.Empty, Nothing, stCall)
                Else
                    g_ofrmNotif.NewNotif(stCall)
                End If
                ' Every notification is stored in g_oNotifs whichever way it was shown. If showing
                ' it throws, the Catch skips this line and the notification is not stored.
                g_oNotifs.Add(stCall)
            End If
        Catch ex As System.Exception
            ErrorLog(ex)
        End Try
    End Sub

    Public Sub ReOpenRepWnd(ByVal RepType As eRepType)
        Try
            If Me.InvokeRequired = True Then
                Me.Invoke(New dgReOpenRepWnd(AddressOf ReOpenRepWnd), RepType)
            Else
                ' Reopens the report of the given type through ShowReportWindow, passing an empty
                ' Rectangle as the bounds.
                Me.ShowReportWindow(New Rectangle(0, 0, 0, 0), RepType)
            End If
        Catch ex As System.Exception
            ErrorLog(ex)
        End Try
    End Sub

End Class

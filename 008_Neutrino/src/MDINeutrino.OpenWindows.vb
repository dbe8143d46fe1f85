' Opens the main window's MDI child windows and keeps one reusable instance of each in a shared
' global, creating a new one only when the global is Nothing or disposed. Most routines follow the
' same order: optionally record the sender with Add2HT, create or reuse the form, make it a
' manually positioned, TopMost child of this form, give it a Name, and show it through ShowForm.
' Some windows are then loaded with data after they are shown. The heat map gets a token list and
' a broadcast request, the tickers get scrips gathered from every open market watch, and each
' report type calls its own Show method. The file also hooks the MDI client's paint and resize
' events to draw the background and the broker registration box. Every routine catches its own
' exceptions and hands them to ErrorLog.
Imports TechStudies.mdlStruct
Imports ClassLibrary.mdlCommon
Imports C1.Win.C1FlexGrid
Imports GalneVex
Imports GalneVex.Custom
Imports System.Windows.Forms
Imports Microsoft.Office.Interop
Imports System.Drawing.Color
Imports Components
Imports ClassLibrary

Partial Public Class MDINeutrino
    Inherits Form

    ''' <summary>
    ''' The heat map is shown first and only then loaded. If the stored list does not come back as a
    ''' UInt32 array, the window stays open but empty and no broadcast data is requested.
    ''' </summary>
    Private Sub OpenHeatMap(ByVal sender As Object, ByVal rect As Rectangle)
        Try

            ' The key given to Add2HT is the same string that is assigned to the form's Name
            ' below.
            Add2HT("g_ofrmPW", sender)

            Dim iToken() As UInt32
            ' rect only matters when a new form is built, because a reused window is never given
            ' these bounds.
            If (g_ofrmHeatMap Is Nothing) OrElse (g_ofrmHeatMap.IsDisposed) Then
                g_ofrmHeatMap = New frmHeatMap(rect)
            End If
            With g_ofrmHeatMap
                .MdiParent = Me
                .StartPosition = FormStartPosition.Manual
                .TopMost = True
                .Name = "g_ofrmHeatMap"
            End With
            ShowForm(g_ofrmHeatMap, False)
            Dim sNIFTY50 As String = "<<NIFTY 50>>"
            Dim objTokens As Object = g_objSL.GetValue(sNIFTY50)
            ' GetValue returns Object, so this type test guards the assignment. A Nothing result
            ' also fails the test.
            If TypeOf objTokens Is UInt32() Then
                iToken = objTokens
                g_ofrmHeatMap.StockListName = sNIFTY50
                g_ofrmHeatMap.Display(iToken)
                ' The same token array used for Display is sent to RequestBCastData, so the grid
                ' and the data request cover the same scrips.
                RequestBCastData(iToken)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub OpenEventTracker(ByVal sender As Object, ByVal rect As Rectangle)
        Try

            Add2HT("g_ofrmEventTracker", sender)
            If (g_ofrmEventTracker Is Nothing) OrElse (g_ofrmEventTracker.IsDisposed) Then
                g_ofrmEventTracker = New frmEventTracker(rect)
            End If
            With g_ofrmEventTracker
                .MdiParent = Me
                ' DispInTab is set before ShowForm runs, on every call, including when a cached
                ' window is reused.
                .DispInTab = False
                .StartPosition = FormStartPosition.Manual
                .TopMost = True
                .Name = "g_ofrmEventTracker"
            End With
            ShowForm(g_ofrmEventTracker, False)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub OpenMarketAlert(ByVal sender As Object, ByVal rect As Rectangle)
        Try

            Add2HT("g_objfrmMktAlert", sender)

            If (g_objfrmMktAlert Is Nothing) OrElse (g_objfrmMktAlert.IsDisposed) Then
                g_objfrmMktAlert = New frmMarketAlert(rect)
            End If
            With g_objfrmMktAlert
                .MdiParent = Me
                .StartPosition = FormStartPosition.Manual
                .TopMost = True
                .Name = "g_objfrmMktAlert"
            End With
            ShowForm(g_objfrmMktAlert, False)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' TickerCash is rebuilt on every call, even for a reused ticker, so it reflects the market
    ''' watches that are open now. g_LastKeyPressAt is stamped only after the form is shown.
    ''' </summary>
    Private Sub OpenTicker(ByVal sender As Object, ByVal rect As Rectangle)
        Try

            Add2HT("g_objFrmTicker", sender)

            If (g_objFrmTicker Is Nothing) OrElse (g_objFrmTicker.IsDisposed) Then
                g_objFrmTicker = New frmTicker(rect)
            End If
            With g_objFrmTicker
                .MdiParent = Me
                .StartPosition = FormStartPosition.Manual
                .TopMost = True
                .Text = "NSE Ticker"
                .Name = "g_objFrmTicker"
                .TickerCash = getAllActiveScrips()
            End With

            ShowForm(g_objFrmTicker, False)

            g_LastKeyPressAt = GetDate
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same frmTicker class as the NSE ticker but a separate global, title and name. It
    ''' skips Add2HT and fills the ticker with the same scrip collection.
    ''' </summary>
    Private Sub OpenSPOTTicker(ByVal sender As Object, ByVal rect As Rectangle)
        Try

            If (g_objFrmSPOTTicker Is Nothing) OrElse (g_objFrmSPOTTicker.IsDisposed) Then
                g_objFrmSPOTTicker = New frmTicker(rect)
            End If
            With g_objFrmSPOTTicker
                .MdiParent = Me
                .StartPosition = FormStartPosition.Manual
                .TopMost = True
                .Text = "SPOT Ticker"
                .Name = "g_objFrmSPOTTicker"
                .TickerCash = getAllActiveScrips()
            End With
            ShowForm(g_objFrmSPOTTicker, False)

            g_LastKeyPressAt = GetDate
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The calculator is created if needed, but it is only shown when the active MDI child is a
    ''' market watch, or a tab host whose selected tab holds one. Otherwise the routine returns
    ''' without showing anything.
    ''' </summary>
    Private Sub OpenOptCalc(sender As Object, rect As Rectangle)
        Try

            If (g_ofrmOptCalc Is Nothing) OrElse (g_ofrmOptCalc.IsDisposed) Then
                g_ofrmOptCalc = New frmBlackScholes(rect)
            End If
            With g_ofrmOptCalc
                .MdiParent = g_objMDINeutrino
                Dim ofrmMarkW As frmMarketWatch = Nothing
                ' Names are compared case-insensitively by upper-casing both sides. For a tab
                ' host, only the first control of the selected tab is examined.
                If (ActiveMdiChild.Name.ToUpper = "frmTabs".ToUpper) OrElse (ActiveMdiChild.Name.ToUpper = "frmTabsmw".ToUpper) Then
                    If TypeOf ActiveMdiChild Is frmTabsMW Then
                        Dim ofrmTabsMW As frmTabsMW = ActiveMdiChild
                        If TypeOf ofrmTabsMW.tabForms.SelectedTab.Controls(0) Is frmMarketWatch Then
                            ofrmMarkW = ofrmTabsMW.tabForms.SelectedTab.Controls(0)
                        End If
                    End If
                ElseIf (ActiveMdiChild.Name.ToUpper = "frmMarketWatch".ToUpper) Then
                    ofrmMarkW = ActiveMdiChild
                End If
                If Not (ofrmMarkW Is Nothing) Then
                    ' The form is shown before the market watch's FillOptCalcData runs, and it is
                    ' focused afterwards.
                    .Show()
                    ofrmMarkW.FillOptCalcData()
                    .Focus()
                End If
            End With
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The result starts with an empty TickerData array rather than Nothing, so callers always
    ''' receive an initialised value, even when no market watch is open.
    ''' </summary>
    Private Function getAllActiveScrips() As TickerCash
        getAllActiveScrips = New TickerCash
        getAllActiveScrips.TickerData = {}

        ' Any exception stops the scan, and the TickerCash built so far is still returned after
        ' ErrorLog.
        Try

            For Each ofrmTemp As Form In g_objMDINeutrino.MdiChildren
                If (ofrmTemp.Name.ToUpper = "frmTabs".ToUpper) OrElse (ofrmTemp.Name.ToUpper = "frmTabsmw".ToUpper) Then
                    ' Both tab-host names are cast to frmTabsMW. Every tab page is then visited,
                    ' not just the selected one.
                    Dim ofrmTabs As frmTabsMW = ofrmTemp
                    For Each TBP As TabPage In ofrmTabs.tabForms.TabPages
                        ' Only the first control on a tab page is checked, which mirrors the test
                        ' in OpenOptCalc.
                        If TypeOf TBP.Controls(0) Is frmMarketWatch Then
                            Dim ofrmMarkW As frmMarketWatch = TBP.Controls(0)
                            ' The function's own return value is passed to UpdateTickerCash for
                            ' each market watch in turn. MDI child order, then tab order, decides
                            ' the sequence.
                            ofrmMarkW.UpdateTickerCash(getAllActiveScrips)
                        End If
                    Next

                ElseIf (ofrmTemp.Name.ToUpper = "frmMarketWatch".ToUpper) Then
                    Dim ofrmMarkW As frmMarketWatch = ofrmTemp
                    ofrmMarkW.UpdateTickerCash(getAllActiveScrips)

                End If
            Next
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' RepType All (-1), the default, opens the combined report through ShowNPTrdOrd. Every other type
    ''' has its own cached window and name. Spread orders open only when AllowSpread is set, and an
    ''' unmatched type opens nothing.
    ''' </summary>
    Private Sub OpenReportWindow(ByVal rect As Rectangle, Optional ByVal iToken As UInt32 = 0, Optional ByVal RepType As eRepType = eRepType.All)
        Try

            ' Each branch follows the same sequence: create or reuse, configure, ShowForm, call
            ' the type's display method, then Focus.
            If RepType = eRepType.All Then
                If (g_objFrmReport Is Nothing) OrElse (g_objFrmReport.IsDisposed) Then
                    g_objFrmReport = New frmReport(rect, "g_objFrmReport")
                End If

                With g_objFrmReport
                    ' Token and RepType are reassigned on every call, so a cached report window
                    ' picks up the new token before its Show method runs.
                    .Token = iToken
                    .RepType = RepType
                    .MdiParent = Me
                    .StartPosition = FormStartPosition.Manual
                    .TopMost = True
                    .BringToFront()
                    .Name = "g_objFrmReport"
                End With
                ShowForm(g_objFrmReport, False)
                ' The combined report is filled by ShowNPTrdOrd only after ShowForm has displayed
                ' the window.
                g_objFrmReport.ShowNPTrdOrd()
                g_objFrmReport.Focus()
            ElseIf RepType = eRepType.TrdOrd Then

                ' The order, trade, net position and spread books all reuse the frmReport class.
                ' Each has its own global, and the name passed to the constructor equals the Name
                ' set afterwards.
                If (g_objFrmOrdBook Is Nothing) OrElse (g_objFrmOrdBook.IsDisposed) Then
                    g_objFrmOrdBook = New frmReport(rect, "g_objFrmOrdBook")
                End If

                With g_objFrmOrdBook
                    .Token = iToken
                    .RepType = RepType
                    .MdiParent = Me
                    .StartPosition = FormStartPosition.Manual
                    .TopMost = True
                    .BringToFront()
                    .Text = "Order Book"
                    .Name = "g_objFrmOrdBook"
                End With
                ShowForm(g_objFrmOrdBook, False)
                g_objFrmOrdBook.ShowOrders()
                g_objFrmOrdBook.Focus()
            ElseIf RepType = eRepType.TrdDone Then

                If (g_objFrmTrdBook Is Nothing) OrElse (g_objFrmTrdBook.IsDisposed) Then
                    g_objFrmTrdBook = New frmReport(rect, "g_objFrmTrdBook")
                End If

                With g_objFrmTrdBook
                    .Token = iToken
                    .RepType = RepType
                    .MdiParent = Me
                    .StartPosition = FormStartPosition.Manual
                    .TopMost = True
                    .BringToFront()
                    .Text = "Trade Book"
                    .Name = "g_objFrmTrdBook"
                End With
                ShowForm(g_objFrmTrdBook, False)
                g_objFrmTrdBook.ShowTrades()
                g_objFrmTrdBook.Focus()
            ElseIf RepType = eRepType.NetPosn Then

                If (g_objFrmNetPosn Is Nothing) OrElse (g_objFrmNetPosn.IsDisposed) Then
                    g_objFrmNetPosn = New frmReport(rect, "g_objFrmNetPosn")
                End If

                With g_objFrmNetPosn
                    .Token = iToken
                    .RepType = RepType
                    .MdiParent = Me
                    .StartPosition = FormStartPosition.Manual
                    .TopMost = True
                    .BringToFront()
                    .Text = "Net Position"
                    .Name = "g_objFrmNetPosn"
                End With
                ShowForm(g_objFrmNetPosn, False)
                g_objFrmNetPosn.ShowNetPosn()
                g_objFrmNetPosn.Focus()
            ElseIf RepType = eRepType.SprTrdOrd AndAlso gBrokerRights.AllowSpread Then

                If (g_objFrmSPDOrdBook Is Nothing) OrElse (g_objFrmSPDOrdBook.IsDisposed) Then
                    g_objFrmSPDOrdBook = New frmReport(rect, "g_objFrmSPDOrdBook")
                End If

                With g_objFrmSPDOrdBook
                    .Token = iToken
                    .RepType = RepType
                    .MdiParent = Me
                    .StartPosition = FormStartPosition.Manual
                    .TopMost = True
                    .BringToFront()
                    .Text = "Spread Order Book"
                    .Name = "g_objFrmSPDOrdBook"
                End With
                ShowForm(g_objFrmSPDOrdBook, False)
                g_objFrmSPDOrdBook.ShowOrders()
                g_objFrmSPDOrdBook.Focus()
            ElseIf RepType = eRepType.ExerBook Then

                ' The Exercise Book keeps whatever Token it already has. It calls no Show method
                ' after ShowForm; it is only shown and focused.
                If (g_objFrmExerBook Is Nothing) OrElse (g_objFrmExerBook.IsDisposed) Then
                    g_objFrmExerBook = New frmReport(rect, "g_objFrmExerBook")
                End If

                With g_objFrmExerBook
                    .RepType = RepType
                    .MdiParent = Me
                    .StartPosition = FormStartPosition.Manual
                    .TopMost = True
                    .BringToFront()
                    .Text = "Exercise Book"
                    .Name = "g_objFrmExerBook"
                End With
                ShowForm(g_objFrmExerBook, False)
                g_objFrmExerBook.Focus()
            ElseIf RepType = eRepType.DealerBook Then
                ' The Dealer Book is a frmGlobalReps rather than a frmReport, and its Name is
                ' "g_objFrmDealerRep", which differs from the global's name.
                If (g_objFrmDealerBook Is Nothing) OrElse (g_objFrmDealerBook.IsDisposed) Then
                    g_objFrmDealerBook = New frmGlobalReps(rect)
                End If

                With g_objFrmDealerBook
                    .MdiParent = Me
                    .StartPosition = FormStartPosition.Manual
                    .TopMost = True
                    .Text = "Dealer Book"
                    .Name = "g_objFrmDealerRep"
                End With
                ShowForm(g_objFrmDealerBook, False)
                g_objFrmDealerBook.Focus()


            End If
            ' This timestamp is written for every RepType, including a spread request that opened
            ' nothing because AllowSpread was off.
            g_LastKeyPressAt = GetDate
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' When rect is omitted it is an all-zero Rectangle. This window sets no Name and calls no
    ''' Add2HT.
    ''' </summary>
    Private Sub OpenHoldingsWindow(Optional ByVal rect As Rectangle = Nothing)
        Try

            If (g_objFrmHoldings Is Nothing) OrElse (g_objFrmHoldings.IsDisposed) Then
                g_objFrmHoldings = New frmHoldings(rect)
            End If

            With g_objFrmHoldings
                .MdiParent = Me
                .StartPosition = FormStartPosition.Manual
                .TopMost = True
                .Text = "Holdings"
            End With
            ShowForm(g_objFrmHoldings, False)
            g_objFrmHoldings.Focus()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The single tabbed web-link window is reused for every link, and ShowWebPage is passed an
    ''' empty array as its second argument. ShowForm is not used here.
    ''' </summary>
    Private Sub ShowWebPage(sLink As String, Optional rect As Rectangle = Nothing)
        Try

            If (g_oFrmWebLinks Is Nothing) OrElse (g_oFrmWebLinks.IsDisposed) Then
                g_oFrmWebLinks = New frmTabsWL(rect)
            End If
            With g_oFrmWebLinks
                .MdiParent = Me
                .ShowWebPage(sLink, {})
                .BringToFront()
                ' The form is made visible while fully transparent and is only switched to opacity
                ' 1 after Show has run. OpenMarginRep uses the same sequence.
                .Opacity = 0
                .Visible = False
                .Show()
                .Visible = True
                .Opacity = 1

            End With
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The MdiClient is the control that actually paints the area behind the child windows, so the
    ''' handlers go on it rather than on the form.
    ''' </summary>
    Private Sub ShowSEBIRegnNo()
        Try

            Dim ctrlMdi As Control
            ' The loop stops at the first MdiClient found, so at most one client receives the
            ' handlers per call.
            For Each ctrlMdi In Me.Controls
                If TypeOf ctrlMdi Is MdiClient Then
                    AddHandler ctrlMdi.Paint, AddressOf PaintBkGrnd
                    AddHandler ctrlMdi.SizeChanged, AddressOf SizeBkGrnd
                    Exit For
                End If
            Next
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Invalidating the whole client on resize makes PaintBkGrnd redraw everything, so the centred
    ''' box moves to its new position instead of leaving stale drawing behind.
    ''' </summary>
    Protected Sub SizeBkGrnd(ByVal sender As Object, ByVal e As EventArgs)
        'Invalidate the MDI client area
        CType(sender, MdiClient).Invalidate()
    End Sub

    Protected Sub PaintBkGrnd(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        Try
            Dim G As Graphics = e.Graphics
            Dim mdi As MdiClient = CType(sender, MdiClient)

            Dim aRect As Rectangle = mdi.ClientRectangle
            Using br As New SolidBrush(Color.FromName(g_sAppBackColor))
                G.FillRectangle(br, aRect)
            End Using

            ' This is integer division. For a client 1000 pixels wide, (1000 - 350) \ 2 = 325, so
            ' the 350×15 box spans x 325 to 675 at y 59.
            Dim xL As Integer = (aRect.Width - 350) \ 2

            Dim rect As New Rectangle(xL, 59, 350, 15)
            ' The yellow outline is drawn even when no registration number is set; only the text
            ' depends on SEBIRegnNo.
            G.DrawRectangle(Pens.Yellow, rect)
            If (gBrokerRights.SEBIRegnNo <> String.Empty) Then
                Dim format As New StringFormat()
                format.Alignment = StringAlignment.Center
                format.LineAlignment = StringAlignment.Center
                G.DrawString(gBrokerRights.SEBIRegnNo, Me.Font, Brushes.White, rect, format)
                format.Dispose()
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The sender must be a ToolStripLabel whose Tag holds an eIndices value. Any other sender
    ''' fails the conversion, and the exception goes to ErrorLog.
    ''' </summary>
    Private Sub OpenIndexChart(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim tslBtn As ToolStripLabel = sender
            ' The enum value supplies both the token, through GetIndexToken, and the chart title,
            ' through ToString. The chart is requested with an empty rectangle and the daily
            ' period.
            Dim oIndex As eIndices = tslBtn.Tag
            Dim CI As ChartInfo = Nothing
            OpenChart(m_bCtrlPressed, GetIndexToken(oIndex), oIndex.ToString, CI, New Rectangle(0, 0, 0, 0), eChartPeriod.dy, True)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The Add2HT key and Name are "g_objfrmMarketAct", while the global that holds the form is
    ''' g_objfrmMktAct.
    ''' </summary>
    Private Sub OpenMarketActWindow(ByVal Sender As Object, ByVal rect As Rectangle)
        Try

            Add2HT("g_objfrmMarketAct", Sender)

            If (g_objfrmMktAct Is Nothing) OrElse (g_objfrmMktAct.IsDisposed) Then
                g_objfrmMktAct = New frmMarketAnal(rect)
            End If
            With g_objfrmMktAct
                .MdiParent = Me
                .StartPosition = FormStartPosition.Manual
                .TopMost = True
                .Name = "g_objfrmMarketAct"
            End With
            ShowForm(g_objfrmMktAct, False)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same create-or-reuse pattern. The Add2HT key, the global and the Name all use
    ''' "g_objfrmContWiseMgn".
    ''' </summary>
    Private Sub OpenContwiseMgn(ByVal sender As Object, ByVal rect As Rectangle)
        Try

            Add2HT("g_objfrmContWiseMgn", sender)

            If (g_objfrmContWiseMgn Is Nothing) OrElse (g_objfrmContWiseMgn.IsDisposed) Then
                g_objfrmContWiseMgn = New frmContractWiseMargin(rect)
            End If

            With g_objfrmContWiseMgn
                .MdiParent = Me
                .StartPosition = FormStartPosition.Manual
                .TopMost = True
                .Name = "g_objfrmContWiseMgn"
            End With

            ShowForm(g_objfrmContWiseMgn, False)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Unlike the other windows, the margin report is not made TopMost and is not passed to
    ''' ShowForm. It is shown directly with the transparent-then-opaque sequence.
    ''' </summary>
    Private Sub OpenMarginRep(sender As Object, Optional rect As Rectangle = Nothing)
        Try

            If (g_objFrmMargin Is Nothing) OrElse (g_objFrmMargin.IsDisposed) Then
                g_objFrmMargin = New frmMargin(rect)
            End If

            With g_objFrmMargin
                .MdiParent = Me
                .StartPosition = FormStartPosition.Manual
                .Name = "g_objFrmMargin"

                ' Opacity and visibility are set in this exact order on every call, including when
                ' the form is reused.
                .Opacity = 0
                .Visible = False
                .Show()
                .Visible = True
                .Opacity = 1

            End With
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Follows the common pattern: Add2HT under "g_ofrmRAlgos", create or reuse frmRunningAlgos,
    ''' make it TopMost, then ShowForm.
    ''' </summary>
    Private Sub OpenViewAlgo(sender As Object, rect As Rectangle)
        Try

            Add2HT("g_ofrmRAlgos", sender)

            If (g_ofrmRAlgos Is Nothing) OrElse (g_ofrmRAlgos.IsDisposed) Then
                g_ofrmRAlgos = New frmRunningAlgos(rect)
            End If

            With g_ofrmRAlgos
                .MdiParent = Me
                .StartPosition = FormStartPosition.Manual
                .TopMost = True
                .Name = "g_ofrmRAlgos"
            End With

            ShowForm(g_ofrmRAlgos, False)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

End Class

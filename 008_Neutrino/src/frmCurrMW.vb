' Shows a grid of CurrencyMW tiles, one per selected contract, laid out in a "rows x cols" matrix,
' and keeps each tile's prices current from feed messages. On load it reads the tile count and
' layout from config.cfg and builds the tiles with ReLoadControls. It then restores each tile's
' token from a per-user binary file and requests broadcast data for it. The three Process*
' functions move feed calls onto the UI thread and update every tile whose token matches. Buy and
' Sell clicks record the clicked tile so the Hot* properties expose its rates, and closing writes
' the count, layout and tokens back.
Imports System.Windows.Forms
Imports ClassLibrary
Imports ClassLibrary.mdlCommon
Imports GalneVex.Custom
Imports CurrencyMW.CurrencyMW
Imports ClientServer.Requests
Imports FormSettings
Imports System.Drawing



Public Class frmCurrMW
    ''' <summary>
    ''' Number of tiles that currently exist; ReLoadControls compares it with m_iNoOfContracts to
    ''' decide what to add or remove. Starting at 0 makes the first reload create every tile.
    ''' </summary>
    Private m_iOldNoOfCont As Integer = 0
    Private m_iNoOfContracts As Integer = 1
    ''' <summary>
    ''' Parsed by ReArrangeControls by splitting on "x", so it must keep the form "rows x cols".
    ''' </summary>
    Private m_sLayoutMatrix As String = "1 x 1"
    ''' <summary>
    ''' Set only by the Buy and Sell handlers; the Hot* properties read their values from it.
    ''' </summary>
    Private m_ActvCW As CurrencyMW.CurrencyMW

    Public Sub New(ByVal rect As Rectangle)
        Dim objFormSetting As clsFormSettings

        InitializeComponent()

        objFormSetting = New clsFormSettings

        With objFormSetting
            .ParentForm = Me
            .FormName = Me.Name
            .UserId = gblVar.UserID
            .Location = rect.Location
            If Not rect.Size.IsEmpty Then
                ' rect.Size is the outer window size, so the frame and title difference is
                ' subtracted; for example, a 400x300 rect with a 16x39 frame difference gives a
                ' 384x261 client area. An empty size keeps the designer size.
                .ClientSize = rect.Size - (Me.Size - Me.ClientSize)
            End If
        End With

        ' Colors are compared through ToArgb because Color equality also compares names, so a
        ' named Black and an ARGB black would otherwise differ.
        If gBrokerRights.ColorScheme.ToArgb = Color.Black.ToArgb Then
            Me.BackColor = Color.FromArgb(90, 90, 90)
            Me.ForeColor = Color.LightSteelBlue
        End If
    End Sub

#Region "Properties to get active Currency Row data"
    ''' <summary>
    ''' Exposes the token and rates of the tile whose Buy or Sell button was pressed last.
    ''' </summary>
    Public ReadOnly Property HotToken() As UInt32
        Get
            Return m_ActvCW.Token
        End Get
    End Property

    Public ReadOnly Property HotBidRate() As Single
        Get
            Return m_ActvCW.BestBid
        End Get
    End Property

    Public ReadOnly Property HotOffRate() As Single
        Get
            Return m_ActvCW.BestAsk
        End Get
    End Property

    Public ReadOnly Property HotLastRate() As Single
        Get
            Return m_ActvCW.LastRate
        End Get
    End Property
#End Region

#Region "MarketWatch General Events (Reload,Closing)"
    Private Sub cmnuLayoutPref_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmnuLayoutPref.Click
        Try
            ' A single global preferences dialog is reused and is rebuilt only if it was never
            ' made or has been disposed.
            If g_objFrmCurrMWPref Is Nothing OrElse g_objFrmCurrMWPref.IsDisposed Then
                g_objFrmCurrMWPref = New frmCurrMWPref(New Rectangle(0, 0, 0, 0))
            End If

            g_objFrmCurrMWPref.NoOfContracts = m_iNoOfContracts
            g_objFrmCurrMWPref.LayoutMatrix = m_sLayoutMatrix

            ' The new count and layout are applied, and the tiles rebuilt, only when the dialog
            ' returns OK.
            If g_objFrmCurrMWPref.ShowDialog() = DialogResult.OK Then
                m_iNoOfContracts = g_objFrmCurrMWPref.NoOfContracts
                m_sLayoutMatrix = g_objFrmCurrMWPref.LayoutMatrix
                ReLoadControls()
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub CurrencyMW_ContractChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim curr As CurrencyMW.CurrencyMW = CType(sender, CurrencyMW.CurrencyMW)
            ' The selected item's Value holds the token. Storing it on the tile lets the feed
            ' handlers match incoming data to this tile before the broadcast request goes out.
            Dim token As UInt32 = CType(CType(curr.Contracts.SelectedItem, ClassLibrary.clsValDescPair).Value, UInt32)
            curr.Token = token
            RequestBCastData(token)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    'When buy is clicked then open the order form and do necessary calculations
    Private Sub CurrencyMW_BuyClicked(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' The sender is recorded before the order form opens with this form as argument, so
            ' that the Hot* properties report the clicked tile's rates.
            m_ActvCW = CType(sender, CurrencyMW.CurrencyMW)
            OpenOrderForm(Me, eOrderType.Buy, New Rectangle(0, 0, 0, 0), False)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    'When Sell is clicked then open the order form and do necessary calculations
    Private Sub CurrencyMW_SellClicked(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            m_ActvCW = CType(sender, CurrencyMW.CurrencyMW)
            OpenOrderForm(Me, eOrderType.Sell, New Rectangle(0, 0, 0, 0), False)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub frmCurrMW_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            'writing the current selection into the config file
            Dim persistVals As New clsPersistValues("config.cfg")
            persistVals.WriteValue("NoOfCont", m_iNoOfContracts.ToString)
            persistVals.WriteValue("LayoutMatrix", m_sLayoutMatrix)
            persistVals.SaveToFile(False)
            persistVals = Nothing

            ' Tokens go to a separate per-user binary file, not to config.cfg.
            SaveTokens2File()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub frmCurrMW_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ''''''''''''''''''' Reading current selection from the config file
            Dim persistVals As New clsPersistValues("config.cfg")
            m_iNoOfContracts = Conv2Int(persistVals.ReadValue("NoOfCont"))
            m_sLayoutMatrix = persistVals.ReadValue("LayoutMatrix")
            persistVals = Nothing

            ''''''''''''''''''' If there are no entries in config file then 
            ''''''''''''''''''' apply the default values
            If m_iNoOfContracts = 0 OrElse m_sLayoutMatrix = "" Then
                m_iNoOfContracts = 1
                m_sLayoutMatrix = "1 x 1"
            End If

            ' The tiles must exist before ReadTokensFromFile runs, because it walks the existing
            ' controls to assign tokens.
            ReLoadControls()

            ReadTokensFromFile()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    'NoOfContracts has been modified : If the Contracts have been increased then
    'Create new instances of CurrencyMW controls else Destroy the Contracts
    Private Sub ReLoadControls()
        Dim str_ary() As String, cMW As CurrencyMW.CurrencyMW
        Dim i As Integer, j As Integer

        Try
            ' Each scrip entry is split on "-". The second part becomes the pair's Value, which is
            ' later read back as the token, and the trimmed first part becomes its description.
            Dim arr() As String = g_objScripMaster.GetScrips("U")

            ' Growing creates only the missing tiles, numbered from old+1 to new; going from 2 to
            ' 4 creates CurrencyMW3 and CurrencyMW4. The "CurrencyMW" & j name is the key that the
            ' rearranging, populating and removal code use to find each tile.
            If m_iNoOfContracts > m_iOldNoOfCont Then
                For j = m_iOldNoOfCont + 1 To m_iNoOfContracts
                    cMW = New CurrencyMW.CurrencyMW
                    cMW.Name = "CurrencyMW" & j
                    cMW.ContextMenuStrip = cmnuCurrMW
                    For i = 0 To arr.Length - 1
                        str_ary = Split(arr(i), "-")
                        cMW.Contracts.Items.Add(New ClassLibrary.clsValDescPair(str_ary(1), str_ary(0).Trim))
                    Next i
                    Me.Controls.Add(cMW)

                    'Adding handlers to the added control
                    AddHandler cMW.ContractChanged, AddressOf CurrencyMW_ContractChanged
                    AddHandler cMW.BuyClicked, AddressOf CurrencyMW_BuyClicked
                    AddHandler cMW.SellClicked, AddressOf CurrencyMW_SellClicked
                Next j
            ElseIf m_iNoOfContracts < m_iOldNoOfCont Then
                ' Shrinking removes from the highest number down; going from 4 to 2 removes
                ' CurrencyMW4 and then CurrencyMW3. Each tile is taken out of Controls before it
                ' is disposed.
                For j = m_iOldNoOfCont To m_iNoOfContracts + 1 Step -1
                    Dim ctlOld As Control = Me.Controls.Item("CurrencyMW" & j)
                    Me.Controls.Remove(ctlOld)
                    If Not ctlOld Is Nothing Then ctlOld.Dispose()
                Next j
            Else
                'No Change in Contract Numbers so Do Nothing
            End If

            ' The old count is updated before layout so the next reload compares against the tiles
            ' that now exist.
            m_iOldNoOfCont = m_iNoOfContracts
            ReArrangeControls()
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    'Applies the Control rearrangement based on the Layout Matrix
    Private Sub ReArrangeControls()
        Dim aryStr() As String, i As Integer
        Dim iCol As Integer, iRow As Integer

        Try
            ' "2 x 3" splits into rows 2 and columns 3 after trimming. A string without "x" raises
            ' an error, which is logged.
            aryStr = m_sLayoutMatrix.Split("x"c)
            iRow = CInt(aryStr(0).Trim)
            iCol = CInt(aryStr(1).Trim)

            For i = 1 To m_iNoOfContracts
                ' Tiles are 174 by 90 pixels and fill row by row. With 3 columns, tile 4 has index
                ' 3, so it lands in column 0, row 1, at (0, 90).
                Dim loc As New Point(((i - 1) Mod iCol) * 174, ((i - 1) \ iCol) * 90)
                Me.Controls.Item("CurrencyMW" & i).Location = loc
            Next i
            ' The window is sized so the client area is exactly columns*174 by rows*90, with the
            ' frame difference added back.
            Me.Width = (iCol * 174) + (Me.Width - ClientSize.Width)
            Me.Height = (iRow * 90) + (Me.Height - ClientSize.Height)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    'When closing the Form then the Tokens which are loaded into a serialized file
    Private Sub SaveTokens2File()
        Dim arlToken As ArrayList
        Dim objFileIO As clsFileIO
        Dim tokens() As UInt32
        Dim iCount As Integer

        Try
            arlToken = New ArrayList
            ' The array holds one slot per tile. It is filled in Controls collection order, not in
            ' name order, and ReadTokensFromFile reads it back in that same collection order.
            ReDim tokens(m_iNoOfContracts - 1)

            'Write the tokens into arraylist
            iCount = 0
            For Each ctrl As Control In Me.Controls
                If TypeOf ctrl Is CurrencyMW.CurrencyMW Then
                    With CType(ctrl, CurrencyMW.CurrencyMW)
                        tokens(iCount) = .Token
                        iCount += 1
                    End With
                End If
            Next
            ' The token array is stored as the only item of the list; the reader takes item 0.
            arlToken.Add(tokens)

            'Serialize the structure array
            objFileIO = New clsFileIO
            ' The file lives in a folder named after the user ID under the application startup
            ' path.
            objFileIO.Serialize2File(arlToken, Application.StartupPath & "\" & gblVar.UserID & "\CurrMWTokens.dat")
            objFileIO = Nothing
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    'Reads the tokens from an array file and loads into the controls
    Private Sub ReadTokensFromFile()
        Dim objFileIO As clsFileIO
        Dim strFileName As String
        Dim arlToken As ArrayList
        Dim tokens() As UInt32
        Dim iCount As Integer

        Try
            'Check whether the file exists in the user's folder
            strFileName = Application.StartupPath & "\" & gblVar.UserID & "\CurrMWTokens.dat"
            ' If there is no saved file, the tiles keep no token and nothing is requested.
            If IO.File.Exists(strFileName) Then
                'Load the serialized file
                objFileIO = New clsFileIO
                arlToken = New ArrayList
                objFileIO.ReadBinaryFile(strFileName, arlToken)

                If Not arlToken Is Nothing Then
                    tokens = arlToken.Item(0)

                    iCount = 0
                    For Each ctrl As Control In Me.Controls
                        If TypeOf ctrl Is CurrencyMW.CurrencyMW Then
                            With CType(ctrl, CurrencyMW.CurrencyMW)
                                ' Each tile gets its symbol text looked up from the token, then
                                ' the token itself, and then a broadcast request so live data
                                ' starts arriving.
                                .Contracts.SelectedText = g_objScripMaster.GetSymbol(tokens(iCount), "L")
                                .Token = tokens(iCount)
                                RequestBCastData(tokens(iCount))
                                iCount += 1
                            End With
                        End If
                    Next
                End If
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

#End Region

#Region "General Market Watch Functions to process data"
    ''' <summary>
    ''' Returns True if at least one tile matched the message's token.
    ''' </summary>
    Public Function ProcessMW_F(ByVal stMW As MktWatch) As Boolean
        'Process the data for the Currency Futures
        Try
            ' When called from a feed thread, the function re-runs itself on the UI thread through
            ' Invoke and returns that call's result.
            If Me.InvokeRequired Then
                Return Me.Invoke(New dgProcessMW_F(AddressOf ProcessMW_F), New Object() {stMW})
            Else
                Dim blnDataProcessed As Boolean = False

                'If any control has been loaded with this token then display the live rate
                For Each ctrl As Control In Me.Controls
                    If TypeOf ctrl Is CurrencyMW.CurrencyMW Then
                        With CType(ctrl, CurrencyMW.CurrencyMW)
                            ' A token of 0 marks a tile with no contract, so it never matches;
                            ' several tiles sharing a token are all updated.
                            If .Token <> 0 AndAlso .Token = stMW.Token Then
                                .Time = stMW.Time
                                ' Last, bid and ask are written together only when any of them has
                                ' changed, while Time, Low and High are written on every match.
                                If .LastRate <> stMW.LastRate OrElse .BestBid <> stMW.BidRate OrElse .BestAsk <> stMW.OffRate Then
                                    .LastRate = stMW.LastRate
                                    .BestBid = stMW.BidRate
                                    .BestAsk = stMW.OffRate
                                End If
                                .Low = stMW.Low
                                .High = stMW.High
                                blnDataProcessed = True
                            End If
                        End With
                    End If
                Next
                ProcessMW_F = blnDataProcessed
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Market-depth update: the price of entry 0 feeds the tile's bid and the price of entry 5
    ''' feeds its ask. Unlike ProcessMW_F, there is no zero-token check here.
    ''' </summary>
    Public Function ProcessBidOffer(ByVal stMD As MktDepth) As Boolean
        Try
            If Me.InvokeRequired Then
                Return Me.Invoke(New dgProcessBidOffer(AddressOf ProcessBidOffer), New Object() {stMD})
            Else
                Dim blnDataProcessed As Boolean = False

                For Each ctrl As Control In Me.Controls
                    If TypeOf ctrl Is CurrencyMW.CurrencyMW Then
                        With CType(ctrl, CurrencyMW.CurrencyMW)
                            If .Token = stMD.Token Then
                                .Time = stMD.Time
                                If .BestBid <> stMD.Data(0).Price OrElse .BestAsk <> stMD.Data(5).Price Then
                                    .BestBid = stMD.Data(0).Price
                                    .BestAsk = stMD.Data(5).Price
                                End If
                                blnDataProcessed = True
                            End If
                        End With
                    End If
                Next
                ProcessBidOffer = blnDataProcessed
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Best bid/offer update: the price of entry 0 feeds the bid and entry 1 feeds the ask,
    ''' marshalled to the UI thread the same way.
    ''' </summary>
    Public Function ProcessBBO(ByVal stBBO As BestBidOff) As Boolean
        Try
            If Me.InvokeRequired Then
                Return Me.Invoke(New dgProcessBBO(AddressOf ProcessBBO), New Object() {stBBO})
            Else
                Dim blnDataProcessed As Boolean = False

                For Each ctrl As Control In Me.Controls
                    If TypeOf ctrl Is CurrencyMW.CurrencyMW Then
                        With CType(ctrl, CurrencyMW.CurrencyMW)
                            If .Token = stBBO.Token Then
                                .Time = stBBO.Time
                                If .BestBid <> stBBO.Data(0).Price OrElse .BestAsk <> stBBO.Data(1).Price Then
                                    .BestBid = stBBO.Data(0).Price
                                    .BestAsk = stBBO.Data(1).Price
                                End If
                                blnDataProcessed = True
                            End If
                        End With
                    End If
                Next
                ProcessBBO = blnDataProcessed
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    Public Sub PopulateComboBox()
        Dim arr() As String
        Dim str_ary() As String, i As Integer
        Dim j As Integer
        Dim objValue() As ClassLibrary.clsValDescPair

        Try
            ' Invoke is used so the combo boxes are only touched on the UI thread.
            If Me.InvokeRequired Then
                Me.Invoke(New dgPopulateComboBox(AddressOf PopulateComboBox))
            Else
                arr = g_objScripMaster.GetScrips("U")
                ' The value/description pairs are built once from the scrip list, using the same
                ' split as ReLoadControls, and the same array is then shared by every tile.
                ReDim objValue(arr.Length - 1)
                For i = 0 To arr.Length - 1
                    str_ary = Split(arr(i), "-")
                    objValue(i) = New ClassLibrary.clsValDescPair(str_ary(1), str_ary(0).Trim)
                Next i

                For j = 1 To m_iNoOfContracts
                    Dim MW As CurrencyMW.CurrencyMW = CType(Me.Controls.Item("CurrencyMW" & j), CurrencyMW.CurrencyMW)
                    ' AddRange appends to the existing items and does not clear them. Each tile is
                    ' found by name from 1 to m_iNoOfContracts.
                    MW.Contracts.Items.AddRange(objValue)
                Next
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    'Delegates 
    Private Delegate Sub dgPopulateComboBox()
    Private Delegate Function dgProcessMW_F(ByVal stMW As MktWatch) As Boolean
    Private Delegate Function dgProcessBidOffer(ByVal stMD As MktDepth) As Boolean
    Private Delegate Function dgProcessBBO(ByVal stMD As BestBidOff) As Boolean
#End Region

End Class

' Sets up one market-watch grid window: per-instance settings objects, the lookup dialogs it talks
' to, and read-only views of the grid's rows and current selection. The constructor ties the form
' and grid settings objects to this form, and names them by instance number so that several market
' watches keep separate saved layouts. Tokens and separator IDs are read straight from the grid
' rows. Grid events keep separator rows at a fixed height, record scrip order before a sort, mark
' the list changed when rows come or go, and retitle the context menu on right-click.
#Region " Imports directives "
Imports ClassLibrary.mdlCommon
Imports GalneVex
#End Region

Partial Public Class frmMarketWatch
   Inherits System.Windows.Forms.Form

#Region " GridFlex spreadsheet appearance structures "
#End Region

#Region " DEBUG PurposeOnly: "
#End Region

#Region " Controls "
#End Region

#Region " Member Variables "
   Private m_RowSepID As UInteger = 999999000 ' Starting Separator ID. Each separator will have different ID by incrementing this ID.
   ''' <summary>
   ''' Second separator numbering range, starting 500 above the first so the two sequences stay
   ''' apart until one has handed out 500 IDs.
   ''' </summary>
   Private m_RowSepID_ODIN As UInteger = 999999500

   Private m_xlWs As Microsoft.Office.Interop.Excel.Worksheet

   ''' <summary>
   ''' The date is taken once, when the form is created, so a form left open past midnight keeps
   ''' writing to the earlier day's file.
   ''' </summary>
   Private m_BBOLog As New ClassLibrary.clsWriteLog(Application.StartupPath & "\logs\BBOLog" & Now.ToString("yyyyMMdd") & ".csv")

   Private m_iToken1 As UInteger = 40025595
   Private m_iToken2 As UInteger = 40025626
   ''' <summary>
   ''' Per-user list, under a folder named by the user ID; the default list beside it is shared by
   ''' all users.
   ''' </summary>
   Private m_sStkListFile As String = Application.StartupPath & "\" & gblVar.UserID & "\StockList.dat"
   Private m_sDefStkList As String = Application.StartupPath & "\DefaultStockList.dat"
   ' Settings variables
   Private m_objFS As New FormSettings.clsFormSettings
   Private m_objGS As New GridSettings.clsGridSettings
   Private m_sStockListName As String = String.Empty
   ' Scrip DataBase Variables
   Private WithEvents m_objFrmCashLkUp As frmCashLookup
   Private WithEvents m_objFrmFNOSel As frmFNOSelect
   Private WithEvents m_ofrmAdd2Grid As frmAddStkList2Grid

   ''' <summary>
   ''' Market data keyed by token; MWInfo casts each value to MktWatch.
   ''' </summary>
   Private m_htMW As New Hashtable
   Private m_bDirty2 As Boolean
   Private m_bRestoreTokens As Boolean = True
   Private m_bTabKey As Boolean = False
   Private m_sMWData As String = String.Empty

#End Region

#Region " Delegates "
#End Region

#Region " Constructors "
   ''' <summary>
   ''' An iID of 0 gives the primary instance; any other value gives a numbered copy whose saved
   ''' settings live under their own name.
   ''' </summary>
   Public Sub New(Optional ByVal iID As Integer = 0)

      ' This call is required by the Windows Form Designer.
      InitializeComponent()

      ' Add any initialization after the InitializeComponent() call.
      StartPosition = FormStartPosition.Manual
      m_iID = iID

      m_objFS.ParentForm = Me
      If iID = 0 Then
         m_objFS.FormName = Me.Name
      Else
         ' Three-digit suffix, so iID 7 gives the form name followed by "007"; the grid name below
         ' uses the same rule.
         m_objFS.FormName = Me.Name & iID.ToString("000")
      End If
      m_objFS.UserId = gblVar.UserID

      ' See if the form is to be in dark theme
      If gBrokerRights.ColorScheme.ToArgb = Color.Black.ToArgb Then
         Me.BackColor = Color.FromArgb(90, 90, 90)
         Me.ForeColor = Color.LightSteelBlue
      End If

      m_objGS.ParentForm = Me
      m_objGS.UserId = gblVar.UserID
      If iID = 0 Then
         m_objGS.GridName = cfgMarketWatch.Tag.ToString
      Else
         m_objGS.GridName = cfgMarketWatch.Tag.ToString & iID.ToString("000")
      End If
      ' The unsuffixed tag is always given as the default name, so numbered instances have a base
      ' layout to start from.
      m_objGS.DefaultGridName = cfgMarketWatch.Tag.ToString
      m_objGS.Grid = cfgMarketWatch
      m_objGS.ContextMenuStrip = mnuMarketWatch
      ' Subscribed only after the grid settings object has its grid and menu, so the handler finds
      ' it fully set up.
      AddHandler m_objGS.AfterFormLoad, AddressOf AfterFormLoad

   End Sub
#End Region

#Region " Properties "
   Public ReadOnly Property Dirty() As Boolean
      Get
         Return m_bDirty1
      End Get
   End Property

   Public Property StockListName() As String
      Get
         Return m_sStockListName
      End Get
      Set(ByVal value As String)
         m_sStockListName = value
      End Set
   End Property

   ''' <summary>
   ''' Never returns Nothing: an unknown token gives a fresh, empty MktWatch. The lookup key is a
   ''' boxed Integer, so entries must be stored under Integer keys to be found.
   ''' </summary>
   Default Public ReadOnly Property MWInfo(ByVal iToken As Integer) As GalneVex.Custom.MktWatch
      Get
         Dim tMW As New GalneVex.Custom.MktWatch
         If m_htMW.Contains(iToken) Then
            tMW = DirectCast(m_htMW(iToken), Custom.MktWatch)
         End If
         Return tMW
      End Get
   End Property

   Public Property SettingsID() As Integer
      Get
         Return m_iID
      End Get
      Set(ByVal value As Integer)
         m_iID = value
      End Set
   End Property

   Public ReadOnly Property Tokens() As UInteger()
      Get
         With cfgMarketWatch.Rows
            ' One slot per non-header row; with 12 rows and 1 fixed row the array holds 11 tokens
            ' at indices 0 to 10. Separator rows contribute whatever their token cell holds.
            Dim iToks(.Count - .Fixed - 1) As UInteger
            For i As Integer = .Fixed To .Count - 1
               iToks(i - .Fixed) = cfgMarketWatch(i, cTOKEN)
            Next
            Return iToks
         End With
      End Get
   End Property

   Public ReadOnly Property AllTokens() As UInteger()
      Get
         Try
            With cfgMarketWatch.Rows
               Dim iToks(.Count - .Fixed - 1) As UInteger
               For i As Integer = .Fixed To .Count - 1
                  ' A caption of the non-breaking space character (160) marks a separator row; its
                  ' token comes from the Separator object in the row's UserData instead of the
                  ' token cell.
                  If cfgMarketWatch.Rows(i).Caption = Chr(160) Then
                     ' Retrieve Separator ID
                     Dim oSep As Separator = .Item(i).UserData
                     iToks(i - .Fixed) = oSep.SepID
                  Else
                     iToks(i - .Fixed) = cfgMarketWatch(i, cTOKEN)
                  End If

               Next
               Return iToks
            End With
         Catch ex As Exception
            ErrorLog(ex)
            ' Any failure, such as a separator row without a Separator object, is logged and gives
            ' an empty array rather than a partial one.
            Return New UInteger() {}
         End Try
      End Get
   End Property

   Public ReadOnly Property HotToken() As UInteger
      Get
         With cfgMarketWatch
            ' Uses the top row of the selection. When that row is a header row the getter falls
            ' through, so Visual Basic returns the default value 0; the other Hot properties below
            ' behave the same way.
            If .Selection.r1 >= .Rows.Fixed Then
               Return .Item(.Selection.r1, cTOKEN)
            End If
         End With
      End Get
   End Property

   Public ReadOnly Property HotBidRate() As Single
      Get
         With cfgMarketWatch
            If .Selection.r1 >= .Rows.Fixed Then
               Return Conv2Sng(.Item(.Selection.r1, "BuyRate"))
            End If
         End With
      End Get
   End Property

   Public ReadOnly Property HotBidQty() As Integer
      Get
         With cfgMarketWatch
            If .Selection.r1 >= .Rows.Fixed Then
               Return Conv2Int(.Item(.Selection.r1, "BuyQty"))
            End If
         End With
      End Get
   End Property

   Public ReadOnly Property HotOffQty() As Integer
      Get
         With cfgMarketWatch
            If .Selection.r1 >= .Rows.Fixed Then
               Return Conv2Int(.Item(.Selection.r1, "SellQty"))
            End If
         End With
      End Get
   End Property

   Public ReadOnly Property HotOffRate() As Single
      Get
         With cfgMarketWatch
            If .Selection.r1 >= .Rows.Fixed Then
               Return Conv2Sng(.Item(.Selection.r1, "SellRate"))
            End If
         End With
      End Get
   End Property

   Public ReadOnly Property HotLastRate As Single
      Get
         With cfgMarketWatch
            If .Selection.r1 >= .Rows.Fixed Then
               Return Conv2Sng(.Item(.Selection.r1, cLASTRATE))
            End If
         End With
      End Get
   End Property

   Public Property RestoreTokens() As Boolean
      Get
         Return m_bRestoreTokens
      End Get
      Set(ByVal value As Boolean)
         m_bRestoreTokens = value
      End Set
   End Property

   Public Property DDEFileName() As String
      Get
         Return m_sDDEFileName
      End Get
      Set(ByVal value As String)
         m_sDDEFileName = value
      End Set
   End Property

   Public WriteOnly Property CloseOnEscapeKey() As Boolean
      Set(ByVal value As Boolean)
         m_objFS.CloseOnEscapeKey = value
      End Set
   End Property

   Public Property FutureChain() As Boolean
      Get
         Return m_FutureChain
      End Get
      Set(ByVal value As Boolean)
         m_FutureChain = value
      End Set
   End Property
#End Region

#Region " Methods "
#Region " C1FlexGrid related methods "
#Region " Grid Events "
   ''' <summary>
   ''' One handler serves both adding and deleting rows, so any change to the row set marks the list
   ''' as changed and refreshes the title.
   ''' </summary>
   Private Sub cfgMarketWatch_AfterAddDelRow(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles cfgMarketWatch.AfterAddRow, cfgMarketWatch.AfterDeleteRow
      Try
         m_bDirty = True
         UpdateCaption()
      Catch ex As Exception
         ErrorLog(ex)
      End Try
   End Sub

   ''' <summary>
   ''' Every row is checked after any single resize, because a resize can change more than the row
   ''' that was dragged.
   ''' </summary>
   Private Sub cfgMarketWatch_AfterResizeRow(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles cfgMarketWatch.AfterResizeRow
      Try
         ' Find Separator rows
         For Each [oR] As C1.Win.C1FlexGrid.Row In cfgMarketWatch.Rows
            If [oR].Caption = Chr(160) Then
               Dim oSep As Separator = [oR].UserData
               ' Only Neutrino-style separators are forced back to 3 pixels; separators of other
               ' styles keep the height the user set.
               If oSep.SepStyle = eSepStyle.Neutrino Then
                  ' Prevent Neutrino separator rows from being resized.
                  [oR].Height = 3
               End If
            End If
         Next
      Catch ex As Exception
         ErrorLog(ex)
      End Try
   End Sub

   Private Sub cfgMarketWatch_BeforeSort(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.SortColEventArgs) Handles cfgMarketWatch.BeforeSort
      Try
         ' Problem with sort feature is that if user sorts the grid in any other format
         ' other than that of the original format, then after every sort, a certain number
         ' of blank rows are added to the bottom.
         ' Solution: Before sort, capture order of Scrips. Upon refill,
         ' add first the scrips in proper order, and also add any separators as required to
         ' the bottom of the grid.
         ReDim m_aScripOrder(cfgMarketWatch.Rows.Count - cfgMarketWatch.Rows.Fixed - 1)
         ' Index 0 holds the first data row; with one fixed row, grid row 1 goes to slot 0.
         ' Separator rows are recorded by their token cell like any other row.
         Dim iRow As Integer
         For i As Integer = cfgMarketWatch.Rows.Fixed To cfgMarketWatch.Rows.Count - 1
            iRow = i - cfgMarketWatch.Rows.Fixed ' Shift starting index to zero-base
            m_aScripOrder(iRow) = cfgMarketWatch.Rows(i)(cTOKEN)
         Next
      Catch ex As Exception
         ErrorLog(ex)
      End Try
   End Sub

   Private Sub cfgMarketWatch_BeforeDragColumn(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.DragRowColEventArgs) Handles cfgMarketWatch.BeforeDragColumn
      Try
         ' Sets an arrow cursor for the duration of the column drag.
         Me.cfgMarketWatch.Cursor = Cursors.Arrow
      Catch ex As Exception
         ErrorLog(ex)
      End Try
   End Sub

   Private Sub cfgMarketWatch_BeforeMouseDown(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.BeforeMouseDownEventArgs) Handles cfgMarketWatch.BeforeMouseDown
      Try
         ' Only right-clicks matter here, since they open the context menu whose item is retitled.
         If e.Button = MouseButtons.Right Then
            With cfgMarketWatch
               Dim tHTI As C1.Win.C1FlexGrid.HitTestInfo = .HitTest(e.X, e.Y)
               ' A right-click on a header row leaves the menu text as the last data-row click set
               ' it.
               If tHTI.Row >= .Rows.Fixed Then
                  Dim oRow As C1.Win.C1FlexGrid.Row = .Rows(tHTI.Row)
                  Dim eSeg As GalneVex.Custom.ExchSegment = RetrieveSegment(oRow)
                  ' Reset on each right-click so that the segment-specific title below never
                  ' carries over to a row of another segment.
                  mnuContractInfo.Text = "Contract Info"
                  Select Case eSeg
                     ' NSE currency and cash rows show "Security Info"; all other segments keep
                     ' "Contract Info".
                     Case GalneVex.Custom.ExchSegment.NSECurr, GalneVex.Custom.ExchSegment.NSECash
                        mnuContractInfo.Text = "Security Info"
                  End Select
               End If
            End With
         End If
      Catch ex As Exception
         ErrorLog(ex)
      End Try
   End Sub

   Private Sub cfgMarketWatch_BeforeResizeRow(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles cfgMarketWatch.BeforeResizeRow
      Try

      Catch ex As Exception
         ErrorLog(ex)
      End Try
   End Sub

#End Region
#End Region

#End Region

End Class

' Shows a set of price bars or ticks in a grid, newest at the top, with extra columns for each
' indicator series after Volume. Callers set Token, ScripName, htInds and TimeInterval, then
' assign ChartData. That assignment runs SetupGrid and then DispData, so the earlier settings must
' already be in place. SetupGrid lays out the indicator columns by walking the hashtable, and
' DispData walks it again with the same HasData tests so each value lands in its matching column.
' Both methods re-enter themselves on the UI thread through Invoke when called from another
' thread.
Imports ClassLibrary
Imports TechStudies

Public Class frmTickListing
  ''' <summary>
  ''' Delegates that let SetupGrid and DispData re-invoke themselves on the form's thread.
  ''' </summary>
  Private Delegate Sub dgSetupGrid()
  Private Delegate Sub dgDispData()

  ''' <summary>
  ''' Column keys used with Cols(name); the Volume column's index marks where the indicator columns
  ''' begin.
  ''' </summary>
  Private Const cTIME As String = "Time"
  Private Const cOPEN As String = "Open"
  Private Const cHIGH As String = "High"
  Private Const cLOW As String = "Low"
  Private Const cCLOSE As String = "Close"
  Private Const cVOL As String = "Volume"

  ' declaration of variables and things that will be used for this class
  Private iNoOfRows As Integer
  Private m_iToken As Integer           ' to store the token no for display
  Private m_sScripName As String        ' to store the display name, i guess
  Private m_htInds As Hashtable         ' hashtable to store the Indicators
  ''' <summary>
  ''' DispData shows element i-1 on row iLoc-i+1, so the last element of this array appears on the
  ''' top data row.
  ''' </summary>
  Private m_ChartData() As mdlStruct.TickData
  Private m_bIntraDay As Boolean
  ''' <summary>
  ''' Zero selects tick mode, with a "Price" header, a millisecond timestamp and a narrow form; any
  ''' other value shows Open/High/Low.
  ''' </summary>
  Private m_iTimeInterval As Short

  Public Sub New(ByVal sUserID As String)
    ' constructor
    MyBase.New()

    InitializeComponent()

    ' Binds saved form settings for this user to the form.
    Dim objFSettings As New FormSettings.clsFormSettings
    With objFSettings
      .ParentForm = Me
      .FormName = Me.Name
      .UserId = sUserID
    End With
    'Load GridSettings
    Dim objGSettings As New GridSettings.clsGridSettings
    With objGSettings
      .ParentForm = Me
      .Grid = cfgTickList
      .GridName = "TickList"
      ' Once the grid settings have loaded, AfterFormLoad applies the column number and date
      ' formats.
      AddHandler .AfterFormLoad, AddressOf AfterFormLoad

    End With
  End Sub

#Region "Properties"

  Public Property Token() As Integer
    Get
      Return m_iToken
    End Get
    Set(ByVal Value As Integer)
      m_iToken = Value
    End Set
  End Property

  Public WriteOnly Property ScripName() As String
    Set(ByVal Value As String)
      m_sScripName = Value.Trim
    End Set
  End Property

  Public WriteOnly Property htInds() As Hashtable
    Set(ByVal Value As Hashtable)
      ' assign the hash table data
      m_htInds = Value
    End Set
  End Property

  ''' <summary>
  ''' Assigning this rebuilds the grid at once, so htInds must already be set: SetupGrid reads its
  ''' Count and DispData enumerates it.
  ''' </summary>
  Public WriteOnly Property ChartData() As mdlStruct.TickData()
    Set(ByVal Value As mdlStruct.TickData())
      m_ChartData = Value
      SetupGrid()
      DispData()
    End Set
  End Property

  Public WriteOnly Property IntraDay() As Boolean
    Set(ByVal value As Boolean)
      m_bIntraDay = value
    End Set
  End Property

  Public WriteOnly Property TimeInterval() As Short
    Set(ByVal value As Short)
      m_iTimeInterval = value
    End Set
  End Property
#End Region

  ''' <summary>
  ''' Escape closes the form; the grid has its own handler for when it holds focus.
  ''' </summary>
  Private Sub frmTickList_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
    Try
      If e.KeyCode = Keys.Escape Then
        Me.Close()
      End If
    Catch excp As Exception
      ErrorLog(excp)
    End Try
  End Sub

  Private Sub frmTickList_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    Try
      ' add the token no and script name to form title
      Me.Text = Me.Text & " [" & m_iToken & "-" & m_sScripName & " ]"

    Catch excp As Exception
      ErrorLog(excp)
    End Try
  End Sub

  Private Sub AfterFormLoad()
    Try
      With cfgTickList
        ' SetupGrid sets the time format again from TimeInterval, so this value applies only until
        ' data is assigned.
        .Cols(cTIME).Format = "dd-MMM-yy HH:mm:ss.fff"
        .Cols(cOPEN).Format = "#.00000"
        .Cols(cHIGH).Format = "#.00000"
        .Cols(cLOW).Format = "#.00000"
        .Cols(cCLOSE).Format = "#.00000"
      End With
    Catch excp As Exception
      ErrorLog(excp)
    End Try
  End Sub
  Private Sub c1fgTickList_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cfgTickList.KeyUp
    Try
      If e.KeyCode = Keys.Escape Then
        Me.Close()
      End If
    Catch excp As Exception
      ErrorLog(excp)
    End Try
  End Sub

  Private Sub SetupGrid()
    Try
      ' pseudo code
      ' check if headings are made
      ' if not
      '   add the fixed cols
      ' make a col = checkbox
      ' add indicator headings
      If Me.InvokeRequired = True Then
        Me.Invoke(New dgSetupGrid(AddressOf SetupGrid))
      Else
        With cfgTickList

          Dim bShowIntraDayCols As Boolean
          Dim iColCount As Integer
          Dim dHdrProps() As Object

          ' For example, TimeInterval 5 shows the OHLC columns with minute timestamps, while 0
          ' hides them.
          bShowIntraDayCols = (m_iTimeInterval <> 0)
          .Rows(0).Item(cTIME) = "Date/Time"
          .Cols(cOPEN).Visible = bShowIntraDayCols
          .Cols(cHIGH).Visible = bShowIntraDayCols
          .Cols(cLOW).Visible = bShowIntraDayCols
          If bShowIntraDayCols = True Then
            .Rows(0).Item(cCLOSE) = cCLOSE
            .Cols(cTIME).Format = "dd-MMM-yy HH:mm"
            Me.Width = 489
          Else
            .Rows(0).Item(cCLOSE) = "Price"
            .Cols(cTIME).Format = "dd-MMM-yy HH:mm:ss.fff"
            Me.Width = 258
          End If
          ' Drops all data rows but keeps the header row(s).
          .Rows.Count = .Rows.Fixed
          ' Array layout read by AssignColProps: index 1 is data type, 2 is alignment, 3 is width,
          ' 4 is format; index 0 is not read.
          dHdrProps = New Object() {"", GetType(Single), C1.Win.C1FlexGrid.TextAlignEnum.RightCenter, 60, "#0.00"}

          ' add the columns for the indicators
          iColCount = .Cols(cVOL).Index + 1
          ' Sizes the grid for every indicator column before any are assigned, so Cols(iColCount)
          ' below exists.
          cfgTickList.Cols.Count = GetNoOfCols(iColCount, m_htInds)

          If m_htInds.Count > 0 Then
            With m_htInds.GetEnumerator
              Dim CurrentEntry As DictionaryEntry
              Dim ci As mdlCommon.Indicator
              Dim copy_dHdrProps As Object()

              Do While .MoveNext
                ' loop thru the hash table
                CurrentEntry = .Current
                ci = CurrentEntry.Value

                ' Accumulation/distribution gets a wider whole-number Long column instead of the
                ' default two-decimal Single.
                If ci.Study = mdlCommon.eStudy.AccumDistrn Then
                  If ci.DrawInd.HasData = True Then
                    copy_dHdrProps = New Object() {"", GetType(Long), C1.Win.C1FlexGrid.TextAlignEnum.RightCenter, 90, "#0"}
                    AssignColProps(cfgTickList.Cols(iColCount), copy_dHdrProps, ci.ParamDefn)
                    iColCount += 1
                  End If

                Else
                  If ci.DrawInd.HasData = True Then
                    AssignColProps(cfgTickList.Cols(iColCount), dHdrProps, ci.ParamDefn)
                    iColCount += 1
                  ElseIf ci.DrawInds.HasData = True Then
                    ' One column per series in the second dimension of DrawInds.Data; each takes
                    ' the indicator's ParamDefn caption with a centered header.
                    For j As Integer = 0 To ci.DrawInds.Data.GetUpperBound(1)
                      AssignColProps(cfgTickList.Cols(iColCount), dHdrProps, ci.ParamDefn, True)
                      iColCount += 1
                    Next
                  End If
                  ' A moving average on the indicator gets its own "MovAvg" column after the
                  ' indicator's own columns.
                  If ci.DrawMA.HasData = True Then
                    AssignColProps(cfgTickList.Cols(iColCount), dHdrProps, "MovAvg")
                    iColCount += 1
                  End If
                End If
              Loop
            End With
          End If

        End With
      End If
    Catch excp As Exception
      ErrorLog(excp)
    End Try
  End Sub

  ''' <summary>
  ''' Adds the indicator columns to the base count. For example, base 6 plus one indicator whose
  ''' DrawInds.Data has upper bound 2 (three series) and a moving average gives 6+3+1=10. After a
  ''' logged exception the function falls through and returns 0.
  ''' </summary>
  Private Function GetNoOfCols(ByVal iColCount As Integer, ByVal htInd As Hashtable) As Integer
    Try
      Dim iIndCols As Integer = 0

      With htInd.GetEnumerator
        Dim CurrentEntry As DictionaryEntry
        Dim ci As mdlCommon.Indicator

        Do While .MoveNext
          ' loop thru the hash table
          CurrentEntry = .Current
          ci = CurrentEntry.Value

          If ci.DrawInd.HasData = True Then
            iIndCols += 1
          ElseIf ci.DrawInds.HasData = True Then
            iIndCols += ci.DrawInds.Data.GetUpperBound(1) + 1
          End If

          If ci.DrawMA.HasData = True Then
            iIndCols += 1
          End If
        Loop
      End With

      Return (iColCount + iIndCols)

    Catch excp As Exception
      ErrorLog(excp)
    End Try
  End Function

  ''' <summary>
  ''' Applies caption, type, alignment, width and format from an aProp array shaped like dHdrProps.
  ''' </summary>
  Private Sub AssignColProps(ByVal Col As C1.Win.C1FlexGrid.Column, ByVal aProp() As Object, ByVal sColName As String, Optional ByVal bCenterHdr As Boolean = False)
    Try
      With Col
        .Caption = sColName
        ' Name matches the caption, so the column can also be looked up by its caption.
        .Name = .Caption
        .DataType = aProp(1)

        .TextAlign = aProp(2)
        ' Multi-series columns center their headers; the rest align the header like the cells.
        If bCenterHdr = True Then
          .TextAlignFixed = C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter
        Else
          .TextAlignFixed = .TextAlign
        End If
        .Width = Conv2Int(aProp(3))
        .Format = aProp(4).ToString
      End With
    Catch excp As Exception
      ErrorLog(excp)
    End Try
  End Sub

  Private Sub DispData()
    Try
      If Me.InvokeRequired = True Then
        Me.Invoke(New dgDispData(AddressOf DispData))
      Else
        ' With no data assigned, the grid keeps the empty layout left by SetupGrid.
        If m_ChartData Is Nothing Then Exit Sub
        ' Displays the Data
        ' pseudo code
        ' loop for every entry in the chart_data
        ' if the hashtable has elements other than the null one then
        '   extend the indicator etc for every entry in chart_data which is not null

        Dim bShowIntrDayCols As Boolean
        Dim iLoc As Integer
        Dim iDataIdx As Integer
        Dim RowToDisp As C1.Win.C1FlexGrid.Row

        With cfgTickList
          bShowIntrDayCols = (m_iTimeInterval <> 0)
          iLoc = m_ChartData.Length

          ' Sizes the grid to one row per data element plus the header; for example, 5 elements
          ' and 1 fixed row give 6 rows.
          If .Rows.Count >= .Rows.Fixed And m_ChartData.Length > 0 Then
            .Rows.Count = iLoc + .Rows.Fixed
          End If
          For i As Integer = iNoOfRows + 1 To iLoc

            ' Fills rows bottom-up. With iLoc 5 and iNoOfRows 0, i=1 writes element 0 to row 5,
            ' and i=5 writes element 4 to row 1.
            iDataIdx = iLoc - i + 1
            RowToDisp = .Rows(iDataIdx)

            RowToDisp.Item(cTIME) = m_ChartData(i - 1).dt
            If bShowIntrDayCols = True Then
              RowToDisp.Item(cOPEN) = m_ChartData(i - 1).Open
              RowToDisp.Item(cHIGH) = m_ChartData(i - 1).High
              RowToDisp.Item(cLOW) = m_ChartData(i - 1).Low
            End If
            RowToDisp.Item(cCLOSE) = m_ChartData(i - 1).Close
            RowToDisp.Item(cVOL) = m_ChartData(i - 1).Vol
            ' Starts indicator values at the same column SetupGrid used for the first indicator
            ' heading.
            Dim tempColIdx As Integer = cfgTickList.Cols(cVOL).Index + 1

            ' loop thru the hash table
            ' and display the indicator values
            With m_htInds.GetEnumerator
              Dim CurrentEntry As DictionaryEntry
              Dim ci As mdlCommon.Indicator


              ' Walks the same hashtable in the same order and with the same HasData branches as
              ' SetupGrid, keeping values under their headings.
              Do While .MoveNext
                ' loop thru the hash table
                CurrentEntry = .Current
                ci = CurrentEntry.Value

                If ci.Study = mdlCommon.eStudy.AccumDistrn Then
                  If ci.DrawInd.HasData = True Then
                    ' Accumulation/distribution values come from OBV rather than Data.
                    RowToDisp.Item(tempColIdx) = ci.DrawInd.OBV(i - 1)
                    tempColIdx += 1
                  End If
                Else

                  If ci.DrawInd.HasData = True Then
                    RowToDisp.Item(tempColIdx) = ci.DrawInd.Data(i - 1)
                    tempColIdx += 1
                  ElseIf ci.DrawInds.HasData = True Then
                    For j As Integer = 0 To ci.DrawInds.Data.GetUpperBound(1)
                      ' Indicator arrays are indexed in step with m_ChartData, so i-1 selects the
                      ' value for this bar and j selects the series.
                      RowToDisp.Item(tempColIdx) = ci.DrawInds.Data(i - 1, j)
                      tempColIdx += 1
                    Next
                  End If
                  If ci.DrawMA.HasData = True Then
                    RowToDisp.Item(tempColIdx) = ci.DrawMA.Data(i - 1)
                    tempColIdx += 1
                  End If
                End If
              Loop
            End With
          Next
        End With
      End If
    Catch excp As Exception
      ErrorLog(excp)
    End Try
  End Sub

End Class

Imports C1.Win.C1FlexGrid
Imports GalneVex.Custom
Imports ClassLibrary.mdlCommon

''' <summary>
''' Members of the spread market watch that its own slices and the terminal call: row lookup by
''' the near,far token pair, separators, the caption, the colours of changed cells and the
''' selected row's rates.
''' </summary>
Partial Public Class frmSpreadMW

    Private Delegate Sub dgAddScrip2MW(ByVal Seg As ExchSegment, ByVal iNrMonToken As UInt32, ByVal iFrMonToken As UInt32)
    Private Delegate Sub dgAddScrips2MW(ByVal aTokens() As String, ByVal bAppend As Boolean, ByVal bWasDirty As Boolean)
    Private Delegate Function dgProcessMW_F(ByVal stMW As MktWatch) As Boolean
    Private Delegate Function dgProcessSpdMW(ByVal stMW As SpdMW) As Boolean
    Private Delegate Function dgProcessBidOffer(ByVal stMD As SpdMD) As Boolean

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

    Public ReadOnly Property HotBidRate() As Single
        Get
            Return Conv2Sng(HotCell(cBUYRATE))
        End Get
    End Property

    Public ReadOnly Property HotBidQty() As Integer
        Get
            Return Conv2Int(HotCell(cBUYQTY))
        End Get
    End Property

    Public ReadOnly Property HotOffRate() As Single
        Get
            Return Conv2Sng(HotCell(cSELLRATE))
        End Get
    End Property

    Public ReadOnly Property HotOffQty() As Integer
        Get
            Return Conv2Int(HotCell(cSELLQTY))
        End Get
    End Property

    Public ReadOnly Property HotLastRate() As Single
        Get
            Return Conv2Sng(HotCell(cLASTRATE))
        End Get
    End Property

    ''' <summary>The cell of the selected spread row in column sCol; Nothing on a fixed row.</summary>
    Private Function HotCell(ByVal sCol As String) As Object
        With cfgMarketWatch
            If .Selection.r1 >= .Rows.Fixed AndAlso .Cols.Contains(sCol) Then Return .Item(.Selection.r1, sCol)
        End With
        Return Nothing
    End Function

    ''' <summary>Row of the spread "near,far"; -1 when the watch does not hold it.</summary>
    Private Function RowPosnInMW(ByVal sTokens As String) As Integer
        Dim s() As String = sTokens.Split(","c)
        If s.Length < 2 Then Return -1
        For i As Integer = cfgMarketWatch.Rows.Fixed To cfgMarketWatch.Rows.Count - 1
            If cfgMarketWatch.Rows(i).Caption <> Chr(160) AndAlso _
               Conv2Str(cfgMarketWatch(i, cNRMONTOKEN)) = s(0).Trim AndAlso Conv2Str(cfgMarketWatch(i, cFRMONTOKEN)) = s(1).Trim Then Return i
        Next
        Return -1
    End Function

    ''' <summary>First row whose near month leg is iToken; -1 when none.</summary>
    Private Function RowPosnInMW4NrMonToken(ByVal iToken As UInt32) As Integer
        Return RowOfLeg(cNRMONTOKEN, iToken)
    End Function

    ''' <summary>First row whose far month leg is iToken; -1 when none.</summary>
    Private Function RowPosnInMW4FrMonToken(ByVal iToken As UInt32) As Integer
        Return RowOfLeg(cFRMONTOKEN, iToken)
    End Function

    Private Function RowOfLeg(ByVal sCol As String, ByVal iToken As UInt32) As Integer
        For i As Integer = cfgMarketWatch.Rows.Fixed To cfgMarketWatch.Rows.Count - 1
            If cfgMarketWatch.Rows(i).Caption <> Chr(160) AndAlso Conv2UInt(cfgMarketWatch(i, sCol)) = iToken Then Return i
        Next
        Return -1
    End Function

    ''' <summary>
    ''' A separator row at iRow: a thin grey line, or (bODINStyle) a blank row. Each style counts
    ''' its own IDs, which the saved list holds for the row.
    ''' </summary>
    Private Sub InsertSeparator(ByVal iRow As Integer, Optional ByVal bODINStyle As Boolean = False)
        Try
            Dim NewRow As Row = cfgMarketWatch.Rows.Insert(iRow)
            Dim udtSep As New Separator
            If bODINStyle Then
                udtSep.SepID = m_RowSepID_ODIN
                m_RowSepID_ODIN += 1UI
                udtSep.SepStyle = eSepStyle.ODIN
            Else
                udtSep.SepID = m_RowSepID
                m_RowSepID += 1UI
                udtSep.SepStyle = eSepStyle.Neutrino
                NewRow.Height = 3
                Dim objBlankLine As CellStyle = cfgMarketWatch.Styles("BlankLine")
                If objBlankLine Is Nothing Then objBlankLine = cfgMarketWatch.Styles.Add("BlankLine")
                objBlankLine.BackColor = Color.Silver
                NewRow.Style = objBlankLine
            End If
            NewRow.UserData = udtSep
            NewRow.Caption = Chr(160)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>"List* :: [n Spreads]": the star while the list has unsaved changes.</summary>
    Private Sub UpdateCaption()
        Try
            Dim iCount As Integer
            For i As Integer = cfgMarketWatch.Rows.Fixed To cfgMarketWatch.Rows.Count - 1
                If cfgMarketWatch.Rows(i).Caption <> Chr(160) Then iCount += 1
            Next
            Dim sTitle As String = m_sStockListName
            If m_bDirty Then sTitle &= "*"
            Me.Text = sTitle & " :: [" & iCount & " Spreads]"
            If Not IsNothing(Me.Parent) Then Me.Parent.Text = Me.Text
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>Up, down or unchanged style for a cell whose value went from OldValue to NewValue.</summary>
    Private Function GetCellStyle(ByVal OldValue As Double, ByVal NewValue As Double, Optional ByVal Seg As ExchSegment = ExchSegment.None) As CellStyle
        Dim bCurr As Boolean = Seg = ExchSegment.NONMAG Or Seg = ExchSegment.NSECurr
        If NewValue > OldValue Then
            If bCurr Then Return m_UpStyleCurr Else Return m_objGS.UpStyle
        ElseIf NewValue < OldValue Then
            If bCurr Then Return m_DnStyleCurr Else Return m_objGS.DnStyle
        Else
            If bCurr Then Return m_EqStyleCurr Else Return m_objGS.EqStyle
        End If
    End Function

    ''' <summary>The arrow of the indicator cell: up, down, or two bars when unchanged.</summary>
    Private Function getIconMW(ByVal OldValue As Double, ByVal NewValue As Double) As Image
        Dim bm As New Bitmap(16, 8)
        Using gr As Graphics = Graphics.FromImage(bm), br As New SolidBrush(If(NewValue > OldValue, m_objGS.UpColor.BackColor, m_objGS.DnColor.BackColor))
            If NewValue > OldValue Then
                gr.FillPolygon(br, New Point() {New Point(0, 8), New Point(7, 0), New Point(14, 8)})
            ElseIf NewValue < OldValue Then
                gr.FillPolygon(br, New Point() {New Point(0, 0), New Point(7, 8), New Point(14, 0)})
            Else
                gr.FillRectangle(Brushes.Gray, 0, 1, 14, 2)
                gr.FillRectangle(Brushes.Gray, 0, 5, 14, 2)
            End If
        End Using
        Return bm
    End Function

End Class

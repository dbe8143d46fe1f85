' Shows exchange "top traded" and "top gainer/loser" lists in a C1FlexGrid for one exchange
' segment. The caller builds the class with a grid, a segment and a request/response message-code
' pair, then passes arrays to DispTopTrd or DispTopGL. Each display method keeps the last array it
' was given, so a later call with Nothing redraws the stored data. Rows are matched to array
' entries by position after the grid's fixed rows. Symbols come from the global scrip master, and
' rates for some segments get a shared four-decimal cell style.
Imports ClassLibrary.mdlCommon
Imports GalneVex.Custom
Public Class clsMktAnal

#Region " Grid Column Constants "
    Private Const cSEG As String = "Seg"
    Private Const cTOKEN As String = "Token"
    Private Const cSYMBOL As String = "Symbol"
    Private Const cLASTRATE As String = "LastRate"
    Private Const cTIME As String = "Time"
    Private Const cTRDQTY As String = "TrdQty"
    Private Const cTRDVALUE As String = "TrdValue"
    Private Const cPERCHG As String = "PerChg"
    Private Const cPREVCLOSE As String = "PrevClose"
    Private Const cCHANGE As String = "Change"
    Private Const cTRDEDVALUE As String = "TrdedValue"
#End Region

#Region " Member Variables "
    ''' <summary>
    ''' Grid that every display method writes to; it can be replaced through cfg after construction.
    ''' </summary>
    Private m_cfg As C1.Win.C1FlexGrid.C1FlexGrid
    Private m_Segment As ExchSegment
    Private m_ReqMsgCd As MessageCodes
    Private m_RespMsgCd As MessageCodes
    ''' <summary>
    ''' Last top-traded array received, reused when DispTopTrd is called with Nothing.
    ''' </summary>
    Private m_TopTrd() As stTopTraded = Nothing
    Private m_TopGL() As stTopGainerLoser = Nothing
    ''' <summary>
    ''' Four-decimal style named "StyleCurr", created by the constructor or lazily by Display, and
    ''' shared by all rates that use it.
    ''' </summary>
    Private m_StyleCurr As C1.Win.C1FlexGrid.CellStyle
#End Region

#Region " Properties "
    Public Property cfg() As C1.Win.C1FlexGrid.C1FlexGrid
        Get
            cfg = m_cfg
        End Get
        Set(ByVal Value As C1.Win.C1FlexGrid.C1FlexGrid)
            m_cfg = Value
        End Set
    End Property
    Public ReadOnly Property Segment() As ExchSegment
        Get
            Segment = m_Segment
        End Get
    End Property
    ''' <summary>
    ''' Exchange code byte: Asc("B") = 66 for BSE cash and Asc("N") = 78 for NSE cash or F&amp;O;
    ''' any other segment falls through and returns 0, the Byte default.
    ''' </summary>
    Public ReadOnly Property Exch() As Byte
        Get
            If (m_Segment = ExchSegment.BSECash) Then
                Return Asc("B")
            ElseIf (m_Segment = ExchSegment.NSECash Or m_Segment = ExchSegment.NSEFO) Then
                Return Asc("N")
            Else
            End If
        End Get
    End Property
    ''' <summary>
    ''' Instrument type byte: "C" for either cash segment and "D" for NSE F&amp;O; other segments
    ''' get 0.
    ''' </summary>
    Public ReadOnly Property ExchType() As Byte
        Get
            If (m_Segment = ExchSegment.BSECash Or m_Segment = ExchSegment.NSECash) Then
                Return Asc("C")
            ElseIf (m_Segment = ExchSegment.NSEFO) Then
                Return Asc("D")
            Else
            End If
        End Get
    End Property
    Public ReadOnly Property ReqMsgCd() As MessageCodes
        Get
            ReqMsgCd = m_ReqMsgCd
        End Get
    End Property
    Public ReadOnly Property RespMsgCd() As MessageCodes
        Get
            RespMsgCd = m_RespMsgCd
        End Get
    End Property
    ''' <summary>
    ''' Returns 0 when no array has been stored yet.
    ''' </summary>
    Public ReadOnly Property TopTrdCount() As Integer
        Get
            If (Not m_TopTrd Is Nothing) Then
                Return m_TopTrd.Length
            End If
        End Get
    End Property
    Public ReadOnly Property TopGLCount() As Integer
        Get
            If (Not m_TopGL Is Nothing) Then
                Return m_TopGL.Length
            End If
        End Get
    End Property
#End Region

#Region " Constructor "
    Public Sub New(ByRef cfg As C1.Win.C1FlexGrid.C1FlexGrid, ByVal Segment As ExchSegment, ByVal ReqMsgCd As MessageCodes, ByVal RespMsgCd As MessageCodes)
        Try
            m_cfg = cfg
            m_Segment = Segment
            m_ReqMsgCd = ReqMsgCd
            m_RespMsgCd = RespMsgCd
            ' The style is made only when a grid exists and has a LastRate column; it copies that
            ' column's style so the font and alignment match, and only the number format changes.
            If (Not IsNothing(cfg) AndAlso cfg.Cols.IndexOf(cLASTRATE) <> -1) Then
                If (Not IsNothing(cfg.Cols.Item(cLASTRATE).Style)) Then
                    m_StyleCurr = cfg.Styles.Add("StyleCurr", cfg.Cols.Item(cLASTRATE).Style)
                Else
                    m_StyleCurr = cfg.Styles.Add("StyleCurr")
                End If
                ' "#.0000" always shows four decimals and drops a leading zero, so 0.5 displays as
                ' ".5000".
                m_StyleCurr.Format = "#.0000"
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
#End Region


    Public Sub DispTopTrd(ByVal stTopTrd() As stTopTraded)
        Try
            Dim rowIndex As Integer, i As Integer
            Dim row As C1.Win.C1FlexGrid.Row

            ' Nothing means "repaint what we had": it falls back to m_TopTrd, and it returns
            ' quietly if nothing has ever been stored.
            If (stTopTrd Is Nothing) Then
                If (m_TopTrd Is Nothing) Then
                    Exit Sub
                Else
                    stTopTrd = m_TopTrd
                End If
            Else
                m_TopTrd = stTopTrd
            End If

            rowIndex = 0

            If (stTopTrd.Length > 0) Then
                m_cfg.Redraw = False
                ' One data row is sized per entry. With one fixed row, row j shows entry j - 1.
                m_cfg.Rows.Count = stTopTrd.Length + m_cfg.Rows.Fixed
                For j As Integer = m_cfg.Rows.Fixed To m_cfg.Rows.Count - 1
                    i = j - m_cfg.Rows.Fixed
                    ' A zero token marks an empty slot, so its cells are cleared rather than left
                    ' showing stale data.
                    If (stTopTrd(i).Token <> 0) Then
                        row = cfg.Rows.Item(j)

                        row.Item(cTOKEN) = stTopTrd(i).Token
                        row.Item(cSYMBOL) = GetSymbolSeries(stTopTrd(i).Token)
                        ' Traded value is scaled by the user preference divisor before display.
                        row.Item(cTRDEDVALUE) = Divide(stTopTrd(i).TradedValue, gblPref.TrdValDivisor)
                        rowIndex = j
                    Else
                        row = cfg.Rows.Item(j)
                        row.Item(cTOKEN) = Nothing
                        row.Item(cSYMBOL) = Nothing
                        row.Item(cTRDEDVALUE) = Nothing
                    End If
                Next
                ' Trims trailing empty slots. With one fixed row and three entries whose last
                ' token is 0, rowIndex ends at 2 and the count becomes 3. If every token is 0,
                ' only the fixed rows remain.
                m_cfg.Rows.Count = rowIndex + m_cfg.Rows.Fixed
                m_cfg.Redraw = True
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Same flow as DispTopTrd, but it fills rate, previous close, change and percent-change
    ''' columns. Rows whose token is 0 keep whatever values they already held.
    ''' </summary>
    Public Sub DispTopGL(ByVal stTopGL() As stTopGainerLoser)
        Try
            Dim rowIndex As Integer, i As Integer
            Dim row As C1.Win.C1FlexGrid.Row

            If (stTopGL Is Nothing) Then
                If (m_TopGL Is Nothing) Then
                    Exit Sub
                Else
                    stTopGL = m_TopGL
                End If
            Else
                m_TopGL = stTopGL
            End If

            rowIndex = 0

            If (stTopGL.Length > 0) Then
                cfg.Redraw = False
                cfg.Rows.Count = stTopGL.Length + cfg.Rows.Fixed
                For j As Integer = cfg.Rows.Fixed To cfg.Rows.Count - 1
                    i = j - cfg.Rows.Fixed
                    If (stTopGL(i).Token <> 0) Then
                        row = cfg.Rows.Item(j)

                        row.Item(cTOKEN) = stTopGL(i).Token
                        row.Item(cSYMBOL) = GetSymbolSeries(stTopGL(i).Token)
                        ' Rates go through Display so segments using four-decimal pricing get
                        ' StyleCurr. Change and PerChg are written directly.
                        Display(cfg, row.Index, cfg.Cols.IndexOf(cLASTRATE), stTopGL(i).LastRate, m_Segment, cLASTRATE)
                        Display(cfg, row.Index, cfg.Cols.IndexOf(cPREVCLOSE), stTopGL(i).PrevClose, m_Segment, cPREVCLOSE)
                        row.Item(cCHANGE) = stTopGL(i).LastRate - stTopGL(i).PrevClose
                        ' Example: LastRate 110 and PrevClose 100 give Change 10 and PerChg =
                        ' Divide(10, 100). The ratio is not scaled by 100 here.
                        row.Item(cPERCHG) = Divide(stTopGL(i).LastRate - stTopGL(i).PrevClose, stTopGL(i).PrevClose)
                        rowIndex = j
                    Else
                    End If
                Next
                m_cfg.Rows.Count = rowIndex + m_cfg.Rows.Fixed
                cfg.Redraw = True
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds "symbol-series", for example "ABC" and "EQ" give "ABC-EQ". If the series is empty,
    ''' only the symbol is returned. On an error it returns whatever was built so far.
    ''' </summary>
    Private Function GetSymbolSeries(ByVal iToken As UInt32) As String
        Dim sSymbol As String, sSeries As String
        GetSymbolSeries = String.Empty
        Try
            sSymbol = g_objScripMaster.GetSymbol(iToken, "L")
            sSeries = g_objScripMaster.GetSeries(iToken)
            GetSymbolSeries = sSymbol
            If (sSeries <> String.Empty) Then GetSymbolSeries &= "-" & sSeries
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Writes a single rate into a cell. For BSE F&amp;O and NCDEX commodity, the cell also gets
    ''' the four-decimal style, which is created here from the named column's style if the
    ''' constructor did not make it.
    ''' </summary>
    Private Sub Display(ByVal grid As C1.Win.C1FlexGrid.C1FlexGrid, ByVal iRow As Integer, ByVal iCol As Integer, ByVal sngNewValue As Single, ByVal seg As ExchSegment, ByVal sColNm As String)
        Try
            Select Case seg
                Case ExchSegment.BSEFO, ExchSegment.NCDEXComm
                    grid.Item(iRow, iCol) = sngNewValue
                    If (IsNothing(m_StyleCurr)) Then
                        m_StyleCurr = grid.Styles.Add("StyleCurr", grid.Cols.Item(sColNm).Style)
                        m_StyleCurr.Format = "#.0000"
                    End If
                    grid.SetCellStyle(iRow, iCol, m_StyleCurr)
                Case Else
                    grid.Item(iRow, iCol) = sngNewValue
            End Select
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

End Class

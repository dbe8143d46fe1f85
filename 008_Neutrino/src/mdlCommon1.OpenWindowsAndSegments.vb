' Opens the child windows of the MDI main form that show details for one instrument token, and
' builds the exchange segment lists offered for selection. Except for the spread depth window,
' which is created on every call, each Open routine keeps one window per kind in a module-level
' field and recreates it only after it has been disposed. Each routine attaches the window to
' g_objMDINeutrino and issues the matching data request. When the token has changed, it fills an
' SSTBValues from the first scrip master row and hands it to the window's PopSSTB. Segment lists
' come from GetAllSegments, filtered by gblVar in market mode and optionally to futures-style
' segments. Every routine catches exceptions and passes them to ErrorLog without rethrowing.
Imports System.Drawing.Printing
Imports GalneVex.Requests
Imports GalneVex.Custom
Imports GalneVex.Responses
Imports ClassLibrary.mdlCommon
Imports Microsoft.Office.Interop

Partial Public Module mdlCommon1

#Region "Globals"

    ''' <summary>
    ''' One shared instance of each detail window. The Open routines reuse it and construct a new
    ''' one only when the field is Nothing or the form is disposed, so a closed window is recreated
    ''' on the next call.
    ''' </summary>
    Public g_ofrmSecInfo As frmSecInfo
    Public g_objfrmContractSpec As frmContractSpec
    Public g_ofrmContSpecUM As frmContSpecUM
    Public g_ofrmMktMvmt As frmMktMvmt
    ''' <summary>
    ''' Column names read from the DataRow returned by g_objScripMaster.GetScripData. The segment is
    ''' resolved from Exch and ExchType together.
    ''' </summary>
    Public Const cDB_EXCH As String = "Exch"
    Public Const cDB_EXCHTYPE As String = "ExchType"
    Public Const cDB_NAME As String = "Name"
#End Region

#Region " Open Functions "

    ''' <summary>
    ''' Builds header values for a token from its first scrip master row. With no row, only Token is
    ''' set. If anything throws, the error is logged and the function ends without a Return,
    ''' yielding the default value of SSTBValues.
    ''' </summary>
    Private Function GetSSTBValues(ByVal iToken As UInteger) As SSTBValues
        Try
            Dim stSym As New SSTBValues
            stSym.Token = iToken
            Dim rows() As DataRow
            rows = g_objScripMaster.GetScripData(iToken)
            If rows IsNot Nothing AndAlso rows.Length > 0 Then

                'Get Segment, find ClassLibrary.clsValDescPair and then .Description
                Dim stExchSeg As ExchSegment = GetSegment(rows(0)(cDB_EXCH).ToString(), rows(0)(cDB_EXCHTYPE).ToString())
                ' Linear search for the display pair whose Value equals the resolved segment, and
                ' the first match supplies the description. If nothing matches, Segment and
                ' ExchSeg stay unset.
                Dim arrAllSegments() As Object = GetAllSegments()
                Dim stValDesc As ClassLibrary.clsValDescPair
                For i As Integer = 0 To arrAllSegments.GetUpperBound(0)
                    stValDesc = CType(arrAllSegments(i), ClassLibrary.clsValDescPair)
                    If CType(stValDesc.Value, Integer) = stExchSeg Then
                        stSym.Segment = stValDesc.Description
                        stSym.ExchSeg = stExchSeg
                        Exit For
                    End If
                Next
                stSym.Symbol = rows(0)(cDB_NAME).ToString()
                ' NSE cash rows carry a Series. BSE cash gets neither a series nor derivative
                ' fields. Every other segment is read as a derivative row with CPType, expiry and
                ' strike price.
                If stExchSeg = ExchSegment.NSECash Then
                    stSym.Series = rows(0)("Series").ToString()
                ElseIf stExchSeg <> ExchSegment.BSECash Then 'NSEFO
                    ' Codes not listed leave InstType unset, which still differs from "Futures",
                    ' so such rows also get a strike price.
                    Select Case rows(0)("CPType").ToString()
                        Case "XX"
                            stSym.InstType = "Futures"
                        Case "CA", "CE"
                            stSym.InstType = "Calls"
                        Case "PA", "PE"
                            stSym.InstType = "Puts"
                        Case "SP"
                            stSym.InstType = "Spread"
                    End Select
                    ' Expiry is stored as seconds counted from 1980. It is shown as a two-digit
                    ' day, an abbreviated month name from the current culture and a two-digit
                    ' year.
                    Dim eDtTmp As DateTime = SecondsFrom1980ToDt(Conv2Int(rows(0)("expiry")))
                    stSym.Expiry = eDtTmp.ToString("ddMMMyy")
                    If stSym.InstType <> "Futures" Then
                        stSym.StrikePrice = rows(0)("StrikePrice").ToString()
                    End If
                End If
                ' Exch and ExchType are copied unchanged so that OpenMktMvmt can pass them on to
                ' its window.
                stSym.Exch = rows(0)(cDB_EXCH).ToString()
                stSym.ExchType = rows(0)(cDB_EXCHTYPE).ToString()
            End If
            Return stSym
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Builds a new spread market depth window at rect for the near and far month tokens held in
    ''' stMW.
    ''' </summary>
    Public Sub OpenSpdMD(ByVal stMW As SpdMW, ByVal rect As Drawing.Rectangle)
        Try
            Dim stSym As New SSTBValues
            Dim ofrmSpreadMD As New frmSpreadMD(rect)
            Dim blnNeedUpdate As Boolean = False

            With ofrmSpreadMD
                .MdiParent = g_objMDINeutrino
                Dim blnPopSTB As Boolean = False

                ' The requests are made only when both the near-month and the far-month tokens
                ' differ from the form's current ones. A match on either leg skips the requests,
                ' the title change and the later ProcessMW_F call.
                If .ContDet.NrMonToken <> stMW.Token1 AndAlso .ContDet.FrMonToken <> stMW.Token2 Then
                    blnNeedUpdate = True
                    ' The form's current pair is passed with False before the new pair is passed
                    ' with True.
                    RequestSpdMD(.ContDet.NrMonToken, .ContDet.FrMonToken, False)

                    'Request things for new
                    RequestSpdMD(stMW.Token1, stMW.Token2, True)

                    ' Contract details for the pair come from the spread master, keyed by segment
                    ' and both tokens. Their Name forms the window title.
                    Dim stContDet As SpdContDetails = g_objSpreadMaster.GetContDetails(stMW.Segment, stMW.Token1, stMW.Token2)
                    .ContDet = stContDet
                    .Text = "Market Depth :: [" & stContDet.Name & "] "
                    blnPopSTB = Not IsNothing(stContDet)
                End If

                .Show()
                .BringToFront()

                ' Runs only after Show, and only when the pair was switched.
                If blnNeedUpdate = True AndAlso Not IsNothing(stMW) Then
                    .ProcessMW_F(stMW)
                End If

                If blnPopSTB Then
                    .PopSSTB()
                    .Focus()
                End If
            End With 'ofrmSpreadMD
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Shows security information for iToken in the shared g_ofrmSecInfo window. Row parsing and
    ''' header population run only when the window holds a different token; reopening the same token
    ''' just brings the window forward.
    ''' </summary>
    Public Sub OpenSecurityInfo(ByVal iToken As UInteger, ByVal stMW As MktWatch)
        Try
            Dim stSym As New SSTBValues
            If g_ofrmSecInfo Is Nothing OrElse g_ofrmSecInfo.IsDisposed Then
                ' Created with an empty rectangle, unlike OpenMktMvmt, which passes the caller's
                ' rectangle.
                g_ofrmSecInfo = New frmSecInfo(New Drawing.Rectangle(0, 0, 0, 0))
            End If
            With g_ofrmSecInfo
                .MdiParent = g_objMDINeutrino
                Dim blnPopSTB As Boolean = False

                If .Token <> iToken Then

                    Dim rows() As DataRow = g_objScripMaster.GetScripData(iToken)
                    If rows IsNot Nothing AndAlso rows.Length > 0 Then

                        'Get Segment, find ClassLibrary.clsValDescPair and then .Description
                        Dim stExchSeg As ExchSegment = GetSegment(rows(0)(cDB_EXCH).ToString(), rows(0)(cDB_EXCHTYPE).ToString())
                        Dim arrAllSegments() As Object = GetAllSegments()
                        Dim stValDesc As ClassLibrary.clsValDescPair
                        For i As Integer = 0 To arrAllSegments.GetUpperBound(0)
                            stValDesc = CType(arrAllSegments(i), ClassLibrary.clsValDescPair)
                            If CType(stValDesc.Value, Integer) = stExchSeg Then
                                stSym.Segment = stValDesc.Description
                                stSym.ExchSeg = stExchSeg
                                Exit For
                            End If
                        Next
                        stSym.Symbol = rows(0)(cDB_NAME).ToString()
                        If stExchSeg = ExchSegment.NSECash Then
                            stSym.Series = rows(0)("Series").ToString()
                        ElseIf stExchSeg <> ExchSegment.BSECash Then 'NSEFO
                            Select Case rows(0)("CPType").ToString()
                                Case "XX"
                                    stSym.InstType = "Futures"
                                Case "CA", "CE"
                                    stSym.InstType = "Calls"
                                Case "PA", "PE"
                                    stSym.InstType = "Puts"
                                Case "SP"
                                    stSym.InstType = "Spread"
                            End Select
                            Dim eDtTmp As DateTime = SecondsFrom1980ToDt(Conv2Int(rows(0)("expiry")))
                            stSym.Expiry = eDtTmp.ToString("ddMMMyy")
                            If stSym.InstType <> "Futures" Then
                                stSym.StrikePrice = rows(0)("StrikePrice").ToString()
                            End If
                        End If

                        ' Exchange and ExchType go straight onto the window rather than into
                        ' stSym.
                        g_ofrmSecInfo.Exchange = rows(0)(cDB_EXCH).ToString()
                        g_ofrmSecInfo.ExchType = rows(0)(cDB_EXCHTYPE).ToString()
                    End If

                    .Token = iToken
                    .Text = "Security Information :: [" & iToken & "] " & g_objScripMaster.GetSymbol(iToken, "L")
                    ' The last rate is taken from the caller's market watch row at the moment the
                    ' token changes, and is not refreshed when the same token is reopened.
                    .LastRate = stMW.LastRate

                    blnPopSTB = Not IsNothing(stSym)
                Else
                    .BringToFront()
                End If

                ' The form name is set on every call, before Show.
                .Name = "g_ofrmSecInfo"
                .Show()
                If blnPopSTB Then
                    .PopSSTB(stSym)
                    .Focus()
                End If
            End With 'ofrmSecInfo
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Shows product information for iToken in the shared g_objfrmContractSpec window.
    ''' </summary>
    Public Sub OpenContractSpec(ByVal iToken As UInteger, ByVal stMW As MktWatch)
        Try
            Dim stSym As New SSTBValues
            If g_objfrmContractSpec Is Nothing OrElse g_objfrmContractSpec.IsDisposed Then
                g_objfrmContractSpec = New frmContractSpec(New Drawing.Rectangle(0, 0, 0, 0))
            End If
            With g_objfrmContractSpec
                .MdiParent = g_objMDINeutrino
                ' The contract description request is sent on every call, before the token check,
                ' so reopening the same token still asks for data.
                RequestContractDesc(iToken)
                Dim blnPopSTB As Boolean = False

                ' With an unchanged token there is no else branch: the window is shown again
                ' without BringToFront, and PopSSTB is not called.
                If .Token <> iToken Then

                    Dim rows() As DataRow = g_objScripMaster.GetScripData(iToken)
                    If rows IsNot Nothing AndAlso rows.Length > 0 Then

                        'Get Segment, find ClassLibrary.clsValDescPair and then .Description
                        Dim stExchSeg As ExchSegment = GetSegment(rows(0)(cDB_EXCH).ToString(), rows(0)(cDB_EXCHTYPE).ToString())
                        Dim arrAllSegments() As Object = GetAllSegments()
                        Dim stValDesc As ClassLibrary.clsValDescPair
                        For i As Integer = 0 To arrAllSegments.GetUpperBound(0)
                            stValDesc = CType(arrAllSegments(i), ClassLibrary.clsValDescPair)
                            If CType(stValDesc.Value, Integer) = stExchSeg Then
                                stSym.Segment = stValDesc.Description
                                stSym.ExchSeg = stExchSeg
                                Exit For
                            End If
                        Next
                        stSym.Symbol = rows(0)(cDB_NAME).ToString()
                        If stExchSeg = ExchSegment.NSECash Then
                            stSym.Series = rows(0)("Series").ToString()
                        ElseIf stExchSeg <> ExchSegment.BSECash Then 'NSEFO
                            Select Case rows(0)("CPType").ToString()
                                Case "XX"
                                    stSym.InstType = "Futures"
                                Case "CA", "CE"
                                    stSym.InstType = "Calls"
                                Case "PA", "PE"
                                    stSym.InstType = "Puts"
                                Case "SP"
                                    stSym.InstType = "Spread"
                            End Select
                            Dim eDtTmp As DateTime = SecondsFrom1980ToDt(Conv2Int(rows(0)("expiry")))
                            stSym.Expiry = eDtTmp.ToString("ddMMMyy")
                            If stSym.InstType <> "Futures" Then
                                stSym.StrikePrice = rows(0)("StrikePrice").ToString()
                            End If
                        End If

                        g_objfrmContractSpec.Exchange = rows(0)(cDB_EXCH).ToString()
                        g_objfrmContractSpec.ExchType = rows(0)(cDB_EXCHTYPE).ToString()
                    End If

                    .Token = iToken
                    .Text = "Product Information :: [" & iToken & "] " & g_objScripMaster.GetSymbol(iToken, "L")
                    blnPopSTB = Not IsNothing(stSym)
                End If

                .Name = "g_objfrmContractSpec"
                .Show()
                If blnPopSTB Then
                    .PopSSTB(stSym)
                    .Focus()
                End If
            End With 'ofrmContractSpec
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the contract specification for iToken in the shared g_ofrmContSpecUM window. As in
    ''' OpenContractSpec, the request is sent on every call before the token check.
    ''' </summary>
    Public Sub OpenContSpecUM(ByVal iToken As UInteger, ByVal stMW As MktWatch)
        Try
            Dim stSym As New SSTBValues
            If g_ofrmContSpecUM Is Nothing OrElse g_ofrmContSpecUM.IsDisposed Then
                g_ofrmContSpecUM = New frmContSpecUM(New Drawing.Rectangle(0, 0, 0, 0))
            End If
            With g_ofrmContSpecUM
                .MdiParent = g_objMDINeutrino
                RequestContSpecUM(iToken)
                Dim blnPopSTB As Boolean = False
                If .Token <> iToken Then

                    Dim rows() As DataRow = g_objScripMaster.GetScripData(iToken)
                    If rows IsNot Nothing AndAlso rows.Length > 0 Then

                        'Get Segment, find ClassLibrary.clsValDescPair and then .Description
                        Dim stExchSeg As ExchSegment = ExchSegment.UCXComm
                        ' The segment here is fixed to UCXComm rather than derived from the row's
                        ' Exch and ExchType. The description lookup and the branches below are
                        ' therefore chosen by that fixed value.
                        Dim arrAllSegments() As Object = GetAllSegments()
                        Dim stValDesc As ClassLibrary.clsValDescPair
                        For i As Integer = 0 To arrAllSegments.GetUpperBound(0)
                            stValDesc = CType(arrAllSegments(i), ClassLibrary.clsValDescPair)
                            If CType(stValDesc.Value, Integer) = stExchSeg Then
                                stSym.Segment = stValDesc.Description
                                stSym.ExchSeg = stExchSeg
                                Exit For
                            End If
                        Next
                        stSym.Symbol = rows(0)(cDB_NAME).ToString()
                        If stExchSeg = ExchSegment.NSECash Then
                            stSym.Series = rows(0)("Series").ToString()
                        ElseIf stExchSeg <> ExchSegment.BSECash Then 'NSEFO
                            Select Case rows(0)("CPType").ToString()
                                Case "XX"
                                    stSym.InstType = "Futures"
                                Case "CA", "CE"
                                    stSym.InstType = "Calls"
                                Case "PA", "PE"
                                    stSym.InstType = "Puts"
                                Case "SP"
                                    stSym.InstType = "Spread"
                            End Select
                            Dim eDtTmp As DateTime = SecondsFrom1980ToDt(Conv2Int(rows(0)("expiry")))
                            stSym.Expiry = eDtTmp.ToString("ddMMMyy")
                            If stSym.InstType <> "Futures" Then
                                stSym.StrikePrice = rows(0)("StrikePrice").ToString()
                            End If
                        End If

                    End If

                    ' Unlike the security and product windows, this form is given no Exchange or
                    ' ExchType.
                    .Token = iToken
                    .Text = "Contract Specification :: [" & iToken & "] " & g_objScripMaster.GetSymbol(iToken, "L")

                    blnPopSTB = Not IsNothing(stSym)
                End If

                .Name = "g_ofrmContSpecUM"
                .Show()
                If blnPopSTB Then
                    .PopSSTB(stSym)
                    .Focus()
                End If
            End With 'ofrmContSpecUM
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Shows market movement for iToken in a topmost shared window. rect is used only when the
    ''' window has to be created, so a reused window keeps its place.
    ''' </summary>
    Public Sub OpenMktMvmt(ByVal iToken As UInteger, ByVal rect As Drawing.Rectangle)
        Try
            If g_ofrmMktMvmt Is Nothing OrElse g_ofrmMktMvmt.IsDisposed Then
                g_ofrmMktMvmt = New frmMktMvmt(rect)
            End If
            Dim stSym As New SSTBValues
            With g_ofrmMktMvmt
                .MdiParent = g_objMDINeutrino
                .StartPosition = FormStartPosition.Manual
                .TopMost = True
                .Name = "g_ofrmMktMvmt"
                ' Shown before the request, so that a quick reply finds the loaded form.
                .Show()
                Dim blnPopSTB As Boolean = False
                If .Token <> iToken Then
                    ' A zero token sends no request but still updates the header values, Exchange,
                    ' ExchType, Token and title below.
                    If Not iToken = 0 Then
                        RequestMktMvmt(iToken)
                    End If

                    ' GetSSTBValues also returns Exch and ExchType, which are copied onto the
                    ' window.
                    stSym = GetSSTBValues(iToken)
                    .Exchange = stSym.Exch
                    .ExchType = stSym.ExchType

                    .Token = iToken
                    .Text = "Market Movement :: [" & iToken & "] " & g_objScripMaster.GetSymbol(iToken, "L")

                    blnPopSTB = Not IsNothing(stSym)
                End If
                ' BringToFront runs whether or not the token changed.
                .BringToFront()
                If blnPopSTB Then
                    .PopSSTB(stSym)
                    .Focus()
                End If
            End With 'ofrmMktMvmt
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

#End Region

#Region "Get list of exchanges/segments"

    ''' <summary>
    ''' Returns the clsValDescPair entries from GetAllSegments for which gblVar with Mode.Market is
    ''' True, keeping their original order. An exception yields an empty array.
    ''' </summary>
    Public Function GetAllSegmentsAllowed() As Object()
        Try
            Dim arrAllSegs() As Object = GetAllSegments()
            Dim arrtmp As Object() = New Object() {}
            For i As Integer = 0 To arrAllSegs.Length - 1
                If gblVar(Mode.Market, CType(CType(arrAllSegs(i), ClassLibrary.clsValDescPair).Value, ExchSegment)) Then
                    ' Grows the array by one slot per match: ReDim to upper bound Length keeps the
                    ' existing items and adds one more. For example, length 2 becomes 3 and the
                    ' new item goes at index 2.
                    ReDim Preserve arrtmp(arrtmp.Length)
                    arrtmp(arrtmp.Length - 1) = arrAllSegs(i)
                End If
            Next
            Return arrtmp
        Catch ex As Exception
            ErrorLog(ex)
            Return New Object() {}
        End Try
    End Function

    ''' <summary>
    ''' Applies the same filter as GetAllSegmentsAllowed, but wraps each kept pair in a DevExpress
    ''' ImageComboBoxItem, with Description as the text and Value as the item value.
    ''' </summary>
    Public Function GetAllSegmentsAllowedDX() As DevExpress.XtraEditors.Controls.ImageComboBoxItem()
        Try
            Dim arrAllSegs() As Object = GetAllSegments()
            ' An upper bound of -1 declares an empty array, so the first ReDim Preserve gives it
            ' one element.
            Dim arrtmp(-1) As DevExpress.XtraEditors.Controls.ImageComboBoxItem
            Dim stValDesc As ClassLibrary.clsValDescPair
            For i As Integer = 0 To arrAllSegs.Length - 1
                stValDesc = CType(arrAllSegs(i), ClassLibrary.clsValDescPair)
                If gblVar(Mode.Market, CType(stValDesc.Value, ExchSegment)) Then
                    ReDim Preserve arrtmp(arrtmp.Length)
                    arrtmp(arrtmp.Length - 1) = New DevExpress.XtraEditors.Controls.ImageComboBoxItem(stValDesc.Description, stValDesc.Value)
                End If
            Next
            Return arrtmp
        Catch ex As Exception
            ErrorLog(ex)
            Return New DevExpress.XtraEditors.Controls.ImageComboBoxItem() {}
        End Try
    End Function

    ''' <summary>
    ''' True for the listed futures-style segments. Any other segment reaches End Function and
    ''' returns the Boolean default False, as does an exception after it is logged.
    ''' </summary>
    Private Function isFUTURESeg(ByVal Seg As ExchSegment) As Boolean
        Try
            Select Case Seg
                Case ExchSegment.NSEFO, ExchSegment.BSEFO, ExchSegment.NSECurr, ExchSegment.BSECurr, ExchSegment.MCXCOMM, ExchSegment.NYMEX, ExchSegment.NYMEX_D, ExchSegment.COMEX, ExchSegment.TOCOM
                    Return True
            End Select
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    Public Function GetAllFutureSegmentsAllowed() As Object()
        Try
            Dim arrAllSegs() As Object = GetAllSegments()
            Dim arrtmp As Object() = New Object() {}
            For i As Integer = 0 To arrAllSegs.Length - 1
                ' AndAlso means isFUTURESeg is evaluated only for segments that pass the
                ' market-mode check, and both conditions must hold for an entry to be kept.
                If gblVar(Mode.Market, CType(CType(arrAllSegs(i), ClassLibrary.clsValDescPair).Value, ExchSegment)) AndAlso isFUTURESeg(CType(CType(arrAllSegs(i), ClassLibrary.clsValDescPair).Value, ExchSegment)) Then
                    ReDim Preserve arrtmp(arrtmp.Length)
                    arrtmp(arrtmp.Length - 1) = arrAllSegs(i)
                End If
            Next
            Return arrtmp
        Catch ex As Exception
            ErrorLog(ex)
            Return New Object() {}
        End Try
    End Function

#End Region

End Module

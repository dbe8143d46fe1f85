Imports ClassLibrary.mdlBytes
Imports ClassLibrary.mdlCommon
Imports ClassLibrary.mdlFIX
Imports Custom
Imports System.Text
Imports GalneVex.mdlNMStructFIX

Public Module mdlIMStructures
    Private Const cFIXVER As String = "FIX.4.3"
    Private Const cTARGETCOMPID As String = "ICX"

    ''' <summary>
    ''' Zero-based positions of fields in the header from StandardHeaderIM once it is split on SOH:
    ''' BeginString 0, BodyLength 1, MsgType 2, SenderCompID 3, TargetCompID 4, MsgSeqNum 5.
    ''' Reordering the header concatenation would make these indexes point at the wrong fields.
    ''' </summary>
    Private Const cBODYLENPOSN As Int32 = 1
    Private Const cMSGTYPEPOSN As Int32 = 2
    Private Const cSEQNOPOSN As Int32 = 5

    ''' <summary>
    ''' Each prebuilt field is a complete tag=value pair already ending in SOH, so the pieces can be
    ''' concatenated directly. They are built once when the module is first used.
    ''' </summary>
    Private m_sBeginString As String = MsgTag.BeginString & "=" & cFIXVER & SOH
    Private m_sBodyLen As String = MsgTag.BodyLength & "=" & "<bodylen>" & SOH
    Private m_sTargetCompID As String = MsgTag.TargetCompID & "=" & cTARGETCOMPID & SOH
    Private m_sSendingTime As String = MsgTag.SendingTime & "=" & "<time>" & SOH
    Private m_sCheckSum As String = MsgTag.CheckSum & "=" & "<chksum>" & SOH

    ''' <summary>
    ''' EncryptMethod 0 opens every logon body built by IMLogonRequest.
    ''' </summary>
    Private m_sNoEncryption As String = MsgTag.EncryptMethod & "=0" & SOH
    Private m_sHeartBtInt As String = MsgTag.HeartBtInt & "=1" & SOH

    'let rest be <tagid>=<value><soh>, this include seq no and message length
    Public Function StandardHeaderIM(ByVal sMsgType As String, ByVal iSeqNo As Integer, ByVal sSenderCompID As String, ByVal sSenderSubID As String) As String
        Try
            Dim sHeader As String
            ' The field order follows the FIX rule that BeginString, BodyLength and MsgType come
            ' first, in that order. The position constants above depend on this exact sequence.
            sHeader = m_sBeginString & _
                      m_sBodyLen & _
                      GetMsgType(sMsgType) & _
                      GetSenderCompID(sSenderCompID) & _
                      m_sTargetCompID
            ' The sequence number is written as decimal text. SendingTime is read from the local
            ' clock at call time with second precision, so two headers built in the same second
            ' carry the same time.
            sHeader &= GetSeqNo(iSeqNo) & _
                        GetSendingTime()
            Return sHeader
        Catch ex As Exception
            ' Failures are logged and an empty string is returned instead of an exception, so a
            ' caller can recognise a failed build only by the empty result.
            Call ErrorLog(ex)
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Each of these helpers yields one complete tag=value field ending in SOH, ready to append to
    ''' a header.
    ''' </summary>
    Private Function GetMsgType(ByVal sMsgType As String) As String
        Return CStr(MsgTag.MsgType) & "=" & sMsgType & SOH
    End Function

    Private Function GetSenderCompID(ByVal sSenderCompID As String) As String
        Return CStr(MsgTag.SenderCompID) & "=" & sSenderCompID & SOH
    End Function

    Private Function GetSeqNo(ByVal iSeqNo As Integer) As String
        Return MsgTag.MsgSeqNum & "=" & iSeqNo.ToString & SOH
    End Function

    Private Function GetSeqNo() As String
        Return MsgTag.MsgSeqNum & "=" & "<SeqNo>" & SOH
    End Function

    Private Function GetSendingTime() As String
        ' Local time is used, not converted to UTC, formatted as yyyyMMdd-HH:mm:ss with no
        ' milliseconds.
        Return (CStr(MsgTag.SendingTime) & "=" & Now.ToString("yyyyMMdd-HH:mm:ss")) & SOH
    End Function

    Public Function StandardFooterIM() As String
        ' Returns the CheckSum field exactly as held in m_sCheckSum. No checksum is computed from
        ' the message here.
        Return m_sCheckSum
    End Function

    Public Function IMLogonRequest(ByVal sPwd As String, ByVal iHeartBtInt As Integer) As String
        Try
            Dim sLogon As String
            ' Fields in order: EncryptMethod 0, HeartBtInt from the argument, RawDataLength as the
            ' password's character count, then the password as RawData. For example, a 6-character
            ' password gives RawDataLength=6. A Nothing password throws on .Length, is logged, and
            ' yields an empty string.
            sLogon = m_sNoEncryption & CStr(MsgTag.HeartBtInt) & "=" & CStr(iHeartBtInt) & SOH & CStr(MsgTag.RawDataLength) & "=" & CStr(sPwd.Length) & SOH & CStr(MsgTag.RawData) & "=" & sPwd & SOH
            Return sLogon
        Catch ex As Exception
            Call ErrorLog(ex)
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Builds only the body fields of a new-order request, with no header or trailer fields.
    ''' Optional fields are left out when their value is empty or zero, as each If below shows.
    ''' </summary>
    Public Function IMOrdPlaceReq(ByVal OrdPkt As IMOrderPacket, Optional ByVal bRjtNewOrd As Boolean = False) As String
        Try
            Dim sOrdReq As StringBuilder = New StringBuilder()
            sOrdReq.Append(CStr(MsgTag.ClOrdID) & "=" & CStr(OrdPkt.ClOrdID) & SOH)
            sOrdReq.Append(GetSecDesc(OrdPkt.SecDesc))
            ' OrdTyp holds a character code, and Chr turns it into the one-character value that is
            ' sent. For example, a code of 50 is written as "2".
            sOrdReq.Append(CStr(MsgTag.OrdType) & "=" & CStr(Chr(OrdPkt.Order.OrdTyp)) & SOH)
            ' CStr on an enum value gives its underlying number as text, not the member name.
            sOrdReq.Append(CStr(MsgTag.TimeInForce) & "=" & CStr(OrdPkt.Order.TimeInForce) & SOH)
            ' ExpireDate, taken from sExpireDate as yyyyMMdd, is sent only for GTD orders. For any
            ' other TimeInForce, ExpireDtTm is ignored.
            If OrdPkt.Order.TimeInForce = Custom.eTimeInForce.GTD Then sOrdReq.Append(CStr(MsgTag.ExpireDate) & "=" & OrdPkt.Order.sExpireDate & SOH)
            sOrdReq.Append(CStr(MsgTag.Side) & "=" & CStr(OrdPkt.Order.Side) & SOH)
            sOrdReq.Append(CStr(MsgTag.OrderQty) & "=" & OrdPkt.Order.OrdQty & SOH)
            ' A disclosed quantity is sent as MaxFloor only when it is positive, so 0 means the
            ' field is absent.
            If OrdPkt.Order.DiscQty > 0 Then sOrdReq.Append(CStr(MsgTag.MaxFloor) & "=" & OrdPkt.Order.DiscQty & SOH)
            ' When bRjtNewOrd is set, the Price field carries fixed non-numeric text instead of
            ' the order's price. Otherwise Price is written only when it is greater than 0.
            If bRjtNewOrd Then
                sOrdReq.Append(CStr(MsgTag.Price) & "=" & "ABCD")
            Else
                If (OrdPkt.Order.Price > 0) Then sOrdReq.Append(CStr(MsgTag.Price) & "=" & OrdPkt.Order.Price & SOH)
            End If
            ' StopPx carries TrigPrice only for the Stop and StopLimit order types.
            If (OrdPkt.Order.OrdTyp = eOrdTyp.Stop) OrElse OrdPkt.Order.OrdTyp = eOrdTyp.StopLimit Then sOrdReq.Append(CStr(MsgTag.StopPx) & "=" & OrdPkt.Order.TrigPrice & SOH)
            If OrdPkt.Order.Account <> "" Then sOrdReq.Append(CStr(MsgTag.Account) & "=" & OrdPkt.Order.Account & SOH)
            ' TransactTime uses sTransactTime, which is local time without milliseconds, not
            ' UTCTransactTime.
            sOrdReq.Append(CStr(MsgTag.TransactTime) & "=" & OrdPkt.Order.sTransactTime & SOH)
            sOrdReq.Append(CStr(MsgTag.HandlInst) & "=" & CStr(OrdPkt.Order.HandlInst) & SOH)
            sOrdReq.Append(CStr(MsgTag.AcctType) & "=" & CStr(OrdPkt.Order.AcctType) & SOH)
            ' TerminalInfo takes its tag from CustomTags rather than MsgTag and is sent only when
            ' it is positive.
            If OrdPkt.Order.TerminalInfo > 0 Then sOrdReq.Append(CStr(CustomTags.TerminalInfo) & "=" & CStr(OrdPkt.Order.TerminalInfo) & SOH)
            If OrdPkt.Text <> "" Then sOrdReq.Append(CStr(MsgTag.Text) & "=" & OrdPkt.Text & SOH)
            Return sOrdReq.ToString
        Catch ex As Exception
            Call ErrorLog(ex)
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Builds the body of a cancel/replace request. It differs from IMOrdPlaceReq in three ways: it
    ''' sends OrigClOrdID, it adds OrderID only when that is non-empty, and it leaves out
    ''' TimeInForce when the value is Day. All other fields follow the same presence rules.
    ''' </summary>
    Public Function IMOrdModifyReq(ByVal OrdCanRepReq As IMOrderCancelReplaceReq) As String
        Try
            Dim sOrdModReq As StringBuilder = New StringBuilder()
            sOrdModReq.Append(CStr(MsgTag.ClOrdID) & "=" & CStr(OrdCanRepReq.ClOrdID) & SOH)
            sOrdModReq.Append(CStr(MsgTag.OrigClOrdID) & "=" & CStr(OrdCanRepReq.OrigClOrdID) & SOH)
            If OrdCanRepReq.OrderID <> "" Then sOrdModReq.Append(CStr(MsgTag.OrderID) & "=" & OrdCanRepReq.OrderID & SOH)
            sOrdModReq.Append(GetSecDesc(OrdCanRepReq.SecDesc))
            sOrdModReq.Append(CStr(MsgTag.OrdType) & "=" & CStr(Chr(OrdCanRepReq.Order.OrdTyp)) & SOH)
            ' Day stays implicit. Any other value, including GTD, is written, and GTD also adds
            ' ExpireDate on the next line.
            If OrdCanRepReq.Order.TimeInForce <> Custom.eTimeInForce.Day Then sOrdModReq.Append(CStr(MsgTag.TimeInForce) & "=" & CStr(OrdCanRepReq.Order.TimeInForce) & SOH)
            If OrdCanRepReq.Order.TimeInForce = Custom.eTimeInForce.GTD Then sOrdModReq.Append(CStr(MsgTag.ExpireDate) & "=" & OrdCanRepReq.Order.sExpireDate & SOH)
            sOrdModReq.Append(CStr(MsgTag.Side) & "=" & CStr(OrdCanRepReq.Order.Side) & SOH)
            sOrdModReq.Append(CStr(MsgTag.OrderQty) & "=" & OrdCanRepReq.Order.OrdQty & SOH)
            If OrdCanRepReq.Order.DiscQty > 0 Then sOrdModReq.Append(CStr(MsgTag.MaxFloor) & "=" & OrdCanRepReq.Order.DiscQty & SOH)
            If (OrdCanRepReq.Order.Price > 0) Then sOrdModReq.Append(CStr(MsgTag.Price) & "=" & OrdCanRepReq.Order.Price & SOH)
            If (OrdCanRepReq.Order.OrdTyp = eOrdTyp.Stop) OrElse OrdCanRepReq.Order.OrdTyp = eOrdTyp.StopLimit Then sOrdModReq.Append(CStr(MsgTag.StopPx) & "=" & OrdCanRepReq.Order.TrigPrice & SOH)
            If OrdCanRepReq.Order.Account <> "" Then sOrdModReq.Append(CStr(MsgTag.Account) & "=" & OrdCanRepReq.Order.Account & SOH)
            sOrdModReq.Append(CStr(MsgTag.TransactTime) & "=" & OrdCanRepReq.Order.sTransactTime & SOH)
            sOrdModReq.Append(CStr(MsgTag.HandlInst) & "=" & CStr(OrdCanRepReq.Order.HandlInst) & SOH)
            sOrdModReq.Append(CStr(MsgTag.AcctType) & "=" & CStr(OrdCanRepReq.Order.AcctType) & SOH)
            If OrdCanRepReq.Order.TerminalInfo > 0 Then sOrdModReq.Append(CStr(CustomTags.TerminalInfo) & "=" & CStr(OrdCanRepReq.Order.TerminalInfo) & SOH)
            If OrdCanRepReq.Text <> "" Then sOrdModReq.Append(CStr(MsgTag.Text) & "=" & OrdCanRepReq.Text & SOH)
            Return sOrdModReq.ToString
        Catch ex As Exception
            Call ErrorLog(ex)
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Builds the body of a cancel request from the two client IDs, the security description, the
    ''' side, the local transaction time and an optional Text.
    ''' </summary>
    Public Function IMOrdCancelReq(ByVal OrdCancelReq As IMOrderCancelReq) As String
        Try
            Dim sOrdCancelReq As StringBuilder = New StringBuilder()
            sOrdCancelReq.Append(CStr(MsgTag.ClOrdID) & "=" & CStr(OrdCancelReq.ClOrdID) & SOH)
            sOrdCancelReq.Append(CStr(MsgTag.OrigClOrdID) & "=" & CStr(OrdCancelReq.OrigClOrdID) & SOH)
            sOrdCancelReq.Append(GetSecDesc(OrdCancelReq.SecDesc))
            sOrdCancelReq.Append(CStr(MsgTag.Side) & "=" & CStr(OrdCancelReq.Side) & SOH)
            sOrdCancelReq.Append(CStr(MsgTag.TransactTime) & "=" & OrdCancelReq.sTransactTime & SOH)
            If OrdCancelReq.Text <> "" Then sOrdCancelReq.Append(CStr(MsgTag.Text) & "=" & OrdCancelReq.Text & SOH)
            Return sOrdCancelReq.ToString
        Catch ex As Exception
            Call ErrorLog(ex)
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Parses an execution report from raw tag=value text. Each SOH-separated field is split at its
    ''' first '=', and the numeric tag, converted to MsgTag, decides which member receives the
    ''' value. Unknown tags fall to Case Else and are ignored. Any conversion error is logged and
    ''' the report filled so far is returned, so the remaining fields are lost rather than raised to
    ''' the caller.
    ''' </summary>
    Public Function GetExecRep(ByVal sMsg As String) As IMExecutionReport
        Dim ERep As IMExecutionReport = New IMExecutionReport()
        Try
            Dim sFlds() As String = sMsg.Split(SOH)
            Dim sValue() As String
            Dim i As Integer
            For i = 0 To sFlds.Length - 1
                ' Items without '=' are skipped, such as the empty item after the final SOH.
                If sFlds(i).Contains("=") Then
                    ' The limit of 2 keeps any later '=' inside the value. For example, "x=a=b"
                    ' yields the key "x" and the value "a=b".
                    sValue = sFlds(i).Split(New Char() {"="c}, 2)
                    ' CType parses the tag text as a number. A non-numeric tag throws and ends the
                    ' parse through the catch.
                    Select Case (CType(sValue(0), MsgTag))
                        Case MsgTag.TrdMatchID
                            ERep.ExecID = sValue(1)
                        Case MsgTag.SecondaryExecID
                            ERep.SecExecID = sValue(1)
                        Case MsgTag.ClOrdID
                            ' Client order IDs go through GetOrderID, so dated, dashed and plain
                            ' forms all reduce to an Int64.
                            ERep.ClOrdID = GetOrderID(sValue(1))
                        Case MsgTag.OrigClOrdID
                            ERep.OrigClOrdID = GetOrderID(sValue(1))
                        Case MsgTag.OrderID
                            ERep.OrderID = sValue(1)
                        Case MsgTag.MultiLegReportingType
                            ERep.MultiLegRepTyp = CType(sValue(1), eMultiLegRepTyp)
                        Case MsgTag.SecondaryOrderID
                            ERep.SecOrdID = sValue(1)
                        Case MsgTag.ExecTransType
                            ERep.ExecTransTyp = CType(sValue(1), eExecTransTyp)
                        Case MsgTag.ExecRefID
                            ERep.ExecRefID = sValue(1)
                        Case MsgTag.ExecType
                            ' ExecType and OrdStatus arrive as single characters. The property
                            ' setters store their character codes.
                            ERep.ExecTyp = CType(sValue(1), Char)
                        Case MsgTag.OrdStatus
                            ERep.OrdStatus = CType(sValue(1), Char)
                        Case MsgTag.OrdRejReason
                            ERep.OrdRejReason = sValue(1)
                        Case MsgTag.Text
                            ERep.Text = sValue(1)
                        Case MsgTag.LastQty
                            ' Numeric text is converted implicitly on assignment here and for the
                            ' other quantities and prices. Text that does not convert throws and
                            ' stops the parse at this field.
                            ERep.LastShares = sValue(1)
                        Case MsgTag.LastPx
                            ERep.LastPx = sValue(1)
                        Case MsgTag.LeavesQty
                            ERep.LeavesQty = sValue(1)
                        Case MsgTag.CumQty
                            ERep.CumQty = sValue(1)
                        Case MsgTag.AvgPx
                            ERep.AvgPx = sValue(1)
                        Case MsgTag.SecurityType
                            ERep.SecDesc.SecurityTyp = sValue(1)
                        Case MsgTag.Symbol
                            ' Symbol also fills SecID, so a report without SecurityID still has an
                            ' ID. A SecurityID field later in the message overwrites it, while one
                            ' that comes earlier is overwritten by Symbol.
                            ERep.SecDesc.Symbol = sValue(1)
                            ERep.SecDesc.SecID = sValue(1)
                        Case MsgTag.MaturityMonthYear
                            ERep.SecDesc.MaturityMonthYear = sValue(1)
                        Case MsgTag.MaturityDay
                            ERep.SecDesc.MaturityDay = sValue(1)
                        Case MsgTag.SecurityID
                            ERep.SecDesc.SecID = sValue(1)
                        Case MsgTag.SecurityIDSource
                            ERep.SecDesc.IDSource = sValue(1)
                        Case MsgTag.OrdType
                            ' OrdType is stored as the character code of its first character, the
                            ' reverse of the Chr used when sending.
                            ERep.Trade.OrdTyp = Asc(sValue(1))
                        Case MsgTag.TimeInForce
                            ERep.Trade.TimeInForce = CType(sValue(1), eTimeInForce)
                        Case MsgTag.ExpireDate
                            ERep.Trade.ExpireDtTm = Fix2Dt(sValue(1))
                        Case MsgTag.Side
                            ERep.Trade.Side = CType(sValue(1), eSide)
                        Case MsgTag.OrderQty
                            ERep.Trade.OrdQty = sValue(1)
                        Case MsgTag.MaxFloor
                            ERep.Trade.DiscQty = sValue(1)
                        Case MsgTag.Price
                            ERep.Trade.Price = sValue(1)
                        Case MsgTag.StopPx
                            ERep.Trade.TrigPrice = sValue(1)
                        Case MsgTag.Account
                            ERep.Trade.Account = sValue(1)
                        Case MsgTag.TransactTime
                            ' The value parsed by Fix2Dt has an unspecified Kind, so ToLocalTime
                            ' treats it as UTC and shifts it to local time. ExpireDate above is
                            ' not shifted.
                            ERep.Trade.TransactTime = Fix2Dt(sValue(1)).ToLocalTime
                        Case MsgTag.Price
                            ERep.Trade.Price = sValue(1)
                        Case MsgTag.AcctType
                            ERep.Trade.AcctType = CType(sValue(1), eAcctTypeNM)
                        Case MsgTag.ExecBroker
                            ERep.Trade.ExecBroker = sValue(1)
                        Case MsgTag.TargetCompID
                            ' The TargetCompID of the incoming report is kept as TerminalID.
                            ERep.TerminalID = sValue(1)
                        Case MsgTag.OrderSource
                            ERep.OrderSource = sValue(1)
                        Case MsgTag.ExecRestatementReason
                            ERep.ExecRestatementReason = Conv2Int(sValue(1))
                        Case MsgTag.NoPartyIDs
                            ' Repeating party group: the code assumes exactly three fields per
                            ' entry directly after the count, so it reads the next iNoPartyID*3
                            ' fields by position. For example, NoPartyIDs=2 reads fields i+1 to
                            ' i+6.
                            Dim iNoPartyID As Int32 = Conv2Int(sValue(1))
                            ' Rows hold PartyID, PartyIDSource and PartyRole in columns 0, 1 and
                            ' 2. A count of 0 gives an empty array, and the loop below does not
                            ' run.
                            Dim sPartyIDGrps(iNoPartyID - 1, 2) As String
                            Dim j As Int32
                            For j = 0 To (iNoPartyID * 3 - 1)
                                ' If the message ends before the group is complete, the index
                                ' error is logged and parsing stops with the fields read so far.
                                If sFlds(j + i + 1).Contains("=") Then
                                    Dim sGrp() As String = sFlds(j + i + 1).Split("=")
                                    Select Case CType(sGrp(0), MsgTag)
                                        Case MsgTag.PartyID
                                            ' Int(j/3) maps the field to its entry row. For
                                            ' example, j=4 gives Int(1.33)=1, the second entry.
                                            sPartyIDGrps(Int(j / 3), 0) = sGrp(1)
                                        Case MsgTag.PartyIDSource
                                            sPartyIDGrps(Int(j / 3), 1) = sGrp(1)
                                        Case MsgTag.PartyRole
                                            Dim iRolePos As Int32 = Int(j / 3)
                                            sPartyIDGrps(iRolePos, 2) = sGrp(1)
                                            ' The role is checked when PartyRole arrives, so the
                                            ' entry's PartyID must come before its PartyRole to be
                                            ' available here.
                                            Dim eRole As ePartyDetailRole = Conv2Int(sPartyIDGrps(iRolePos, 2))
                                            Select Case eRole
                                                Case ePartyDetailRole.OrderEntryOperatorID
                                                    ' The PartyID of an OrderEntryOperatorID entry goes
                                                    ' into the same TerminalInfo member that
                                                    ' IMOrdPlaceReq sends under the custom tag.
                                                    ERep.Trade.TerminalInfo = Conv2Lng(sPartyIDGrps(iRolePos, 0))
                                            End Select
                                    End Select
                                End If
                            Next
                            ' Skips the group's fields so the outer loop resumes after them. With
                            ' the For loop's own step, the next field examined is
                            ' i+iNoPartyID*3+1.
                            i += (iNoPartyID * 3)
                        Case Else
                    End Select
                End If
            Next
        Catch ex As Exception
            Call ErrorLog(ex)
        End Try
        Return ERep
    End Function

    ''' <summary>
    ''' Parses a business message reject with the same split-and-switch loop as GetExecRep and keeps
    ''' only the six tags listed. Conversion errors are logged, and the structure filled so far is
    ''' returned.
    ''' </summary>
    Public Function GetBusMsgRej(ByVal sMsg As String) As IMBusinessMsgReject
        Dim busMsgRej As IMBusinessMsgReject = New IMBusinessMsgReject()
        Try
            Dim sFlds() As String = sMsg.Split(SOH)
            Dim i As Integer
            Dim sValue() As String

            For i = 0 To sFlds.Length - 1
                If sFlds(i).Contains("=") Then
                    sValue = sFlds(i).Split("=")
                    Select Case CType(sValue(0), MsgTag)
                        Case MsgTag.BusinessRejectRefID
                            busMsgRej.BusRejRefID = sValue(1)
                        Case MsgTag.RefSeqNum
                            busMsgRej.RefSeqNo = sValue(1)
                        Case MsgTag.RefMsgType
                            busMsgRej.RefMsgTyp = sValue(1)
                        Case MsgTag.RefTagID
                            ' The referenced tag number is converted from text into a MsgTag
                            ' value.
                            busMsgRej.RefTagID = CType(sValue(1), MsgTag)
                        Case MsgTag.BusinessRejectReason
                            busMsgRej.BusRejReason = sValue(1)
                        Case MsgTag.Text
                            busMsgRej.Text = sValue(1)
                        Case Else
                    End Select
                End If
            Next
        Catch ex As Exception
            Call ErrorLog(ex)
        End Try
        Return busMsgRej
    End Function

    ''' <summary>
    ''' Parses an order cancel reject the same way. ClOrdID and OrigClOrdID are converted straight
    ''' from text to Int64, so only plain numeric IDs convert. Any other form throws, is logged, and
    ''' leaves only the fields read before it.
    ''' </summary>
    Public Function GetOrdCancRjt(ByVal sMsg As String) As IMOrderCancelReject
        Dim ordCanRjt As IMOrderCancelReject = New IMOrderCancelReject()
        Try
            Dim sFlds() As String = sMsg.Split(SOH)
            Dim i As Integer
            Dim sValue() As String

            For i = 0 To sFlds.Length - 1
                If sFlds(i).Contains("=") Then
                    sValue = sFlds(i).Split("=")
                    Select Case CType(sValue(0), MsgTag)
                        Case MsgTag.ClOrdID
                            ordCanRjt.ClOrdID = sValue(1)
                        Case MsgTag.OrigClOrdID
                            ordCanRjt.OrigClOrdID = sValue(1)
                        Case MsgTag.OrderID
                            ordCanRjt.OrderID = sValue(1)
                        Case MsgTag.OrdStatus
                            ' OrdStatus is stored through its character code, as in the execution
                            ' report.
                            ordCanRjt.OrdStatus = CType(sValue(1), Char)
                        Case MsgTag.CxlRejResponseTo
                            ordCanRjt.CxlRejRespTo = CType(sValue(1), eCxlRejRespTo)
                        Case MsgTag.CxlRejReason
                            ordCanRjt.CxlRejReason = sValue(1)
                        Case MsgTag.Text
                            ordCanRjt.Text = sValue(1)
                        Case MsgTag.ExecBroker
                            ordCanRjt.ExecBroker = sValue(1)
                        Case Else
                    End Select
                End If
            Next
        Catch ex As Exception
            Call ErrorLog(ex)
        End Try
        Return ordCanRjt
    End Function

    ''' <summary>
    ''' Builds the instrument fields shared by the three request builders in a fixed order. Each
    ''' string field is appended only when it is non-empty, and IDSource only when it is non-zero,
    ''' so an unset description yields an empty string. VB's &lt;&gt; treats Nothing as equal to "",
    ''' so unset string members are skipped as well.
    ''' </summary>
    Private Function GetSecDesc(ByVal SecDesc As IMSecurityDesc) As String
        Try
            Dim sSecDesc As StringBuilder = New StringBuilder()
            If SecDesc.SecurityTyp <> "" Then sSecDesc.Append(CStr(MsgTag.SecurityType) & "=" & SecDesc.SecurityTyp & SOH)
            If (SecDesc.Symbol <> "") Then sSecDesc.Append(CStr(MsgTag.Symbol) & "=" & SecDesc.Symbol & SOH)
            If (SecDesc.MaturityMonthYear <> "") Then sSecDesc.Append(CStr(MsgTag.MaturityMonthYear) & "=" & SecDesc.MaturityMonthYear & SOH)
            If (SecDesc.MaturityDay <> "") Then sSecDesc.Append(CStr(MsgTag.MaturityDay) & "=" & SecDesc.MaturityDay & SOH)
            If (SecDesc.SecID <> "") Then sSecDesc.Append(CStr(MsgTag.SecurityID) & "=" & SecDesc.SecID & SOH)
            If (SecDesc.IDSource <> 0) Then sSecDesc.Append(CStr(MsgTag.SecurityIDSource) & "=" & SecDesc.IDSource & SOH)
            Return sSecDesc.ToString
        Catch ex As Exception
            Call ErrorLog(ex)
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Turns FIX date text of the form yyyyMMdd, optionally followed by -HH:mm:ss, into text for
    ''' CDate to parse. The text becomes the year, then the abbreviated month name in the current
    ''' culture, then the rest with '-' replaced by a space. For example, month digits "07" become
    ''' the name of month 7, and "-HH:mm:ss" becomes " HH:mm:ss". Empty input, or a logged failure,
    ''' returns the default Date.
    ''' </summary>
    Private Function Fix2Dt(ByVal sFixDt As String) As Date
        Try
            If sFixDt <> String.Empty Then
                Dim iMon As Integer = CInt(sFixDt.Substring(4, 2))
                Dim sYr As String = sFixDt.Substring(0, 4)
                ' The year and day here only form a valid Date so that "MMM" can name month iMon.
                ' A month outside 1 to 12 throws.
                Dim sMonth As String = New Date(2007, iMon, 1).ToString("MMM")
                Return CDate(sYr & sMonth & sFixDt.Substring(6).Replace("-", " "))
            End If
        Catch ex As Exception
            Call ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Reduces a client order ID to Int64 in one of three ways. Text that starts with today's local
    ''' date as yyyyMMdd is converted whole. Text containing '-' yields its third dash-separated
    ''' part, so "A-B-123" gives 123. Anything else goes to Conv2Lng. Because the first test reads
    ''' the clock, an ID dated another day takes a later branch. With fewer than three parts, or on
    ''' any other error, the error is logged and 0 is returned.
    ''' </summary>
    Private Function GetOrderID(ByVal sOrdID As String) As Int64
        Try
            If sOrdID.StartsWith(Now.ToString("yyyyMMdd")) Then
                Return CLng(sOrdID)
            ElseIf sOrdID.Contains("-") Then
                Dim sFlds() As String = New String() {}
                sFlds = sOrdID.Split("-")
                Return sFlds(2)
            Else
                Return Conv2Lng(sOrdID)
            End If
        Catch ex As Exception
            Call ErrorLog(ex)
        End Try
    End Function


    ''' <summary>
    ''' Decodes a market-watch packet by reading fields strictly in sequence from offset 0. Fixed
    ''' 4-byte Int32 and Single values are read with BitConverter in the machine's byte order.
    ''' Strings and variable-length unsigned values are read through GetStr and GetUInt, which
    ''' advance iOffset themselves. The order here must match the sender's exactly, because one slip
    ''' shifts every later field. On error, the structure read so far is returned after logging.
    ''' </summary>
    Public Function MarketWatch(ByVal RecdBytes() As Byte) As IMMarketWatch
        Dim mw As IMMarketWatch = New IMMarketWatch()
        Try
            Dim iOffset As Int32 = 0
            mw.SeqNo = BitConverter.ToInt32(RecdBytes, iOffset)
            iOffset += 4
            ' GetStr consumes a length prefix and the text, so no fixed increment follows it.
            mw.InstID = GetStr(RecdBytes, iOffset)
            mw.OffPrice = BitConverter.ToSingle(RecdBytes, iOffset)
            iOffset += 4
            mw.OffQty = BitConverter.ToSingle(RecdBytes, iOffset)
            iOffset += 4
            mw.BidPrice = BitConverter.ToSingle(RecdBytes, iOffset)
            iOffset += 4
            mw.BidQty = BitConverter.ToSingle(RecdBytes, iOffset)
            iOffset += 4
            mw.BidPriceMvmt = BitConverter.ToSingle(RecdBytes, iOffset)
            iOffset += 4
            mw.OffPriceMvmt = BitConverter.ToSingle(RecdBytes, iOffset)
            iOffset += 4
            mw.BidQtyMvmt = BitConverter.ToSingle(RecdBytes, iOffset)
            iOffset += 4
            mw.OffQtyMvmt = BitConverter.ToSingle(RecdBytes, iOffset)
            iOffset += 4
            mw.LastTrdPrice = BitConverter.ToSingle(RecdBytes, iOffset)
            iOffset += 4
            mw.LastTrdQty = BitConverter.ToSingle(RecdBytes, iOffset)
            iOffset += 4
            mw.LastTrdTime = GetStr(RecdBytes, iOffset)
            mw.TransactTime = GetStr(RecdBytes, iOffset)
            mw.LTPMvmt = BitConverter.ToSingle(RecdBytes, iOffset)
            iOffset += 4
            mw.TotalVolume = BitConverter.ToSingle(RecdBytes, iOffset)
            iOffset += 4
            ' TotalTrades, and LastTrdType further down, are variable-length integers that take 1
            ' to 5 bytes rather than 4.
            mw.TotalTrades = GetUInt(RecdBytes, iOffset)
            mw.dbpLower = BitConverter.ToSingle(RecdBytes, iOffset)
            iOffset += 4
            mw.dbpHigher = BitConverter.ToSingle(RecdBytes, iOffset)
            iOffset += 4
            mw.PrevClose = BitConverter.ToSingle(RecdBytes, iOffset)
            iOffset += 4
            mw.High = BitConverter.ToSingle(RecdBytes, iOffset)
            iOffset += 4
            mw.Low = BitConverter.ToSingle(RecdBytes, iOffset)
            iOffset += 4
            mw.PercChange = BitConverter.ToSingle(RecdBytes, iOffset)
            iOffset += 4
            mw.AvgPrice = BitConverter.ToSingle(RecdBytes, iOffset)
            iOffset += 4
            mw.Close = BitConverter.ToSingle(RecdBytes, iOffset)
            iOffset += 4
            mw.LifetimeHigh = BitConverter.ToSingle(RecdBytes, iOffset)
            iOffset += 4
            mw.LifetimeLow = BitConverter.ToSingle(RecdBytes, iOffset)
            iOffset += 4
            mw.Turnover = BitConverter.ToSingle(RecdBytes, iOffset)
            iOffset += 4
            mw.LastTrdType = CType(GetUInt(RecdBytes, iOffset), eTrdType)
            mw.Open = BitConverter.ToSingle(RecdBytes, iOffset)
            iOffset += 4
            mw.OpenInterest = BitConverter.ToSingle(RecdBytes, iOffset)
            iOffset += 4
            mw.SpotPrice = BitConverter.ToSingle(RecdBytes, iOffset)
            iOffset += 4
            mw.HighestBid = BitConverter.ToSingle(RecdBytes, iOffset)
            iOffset += 4
            mw.LowestOff = BitConverter.ToSingle(RecdBytes, iOffset)
            iOffset += 4
        Catch ex As Exception
            Call ErrorLog(ex)
        End Try
        Return mw
    End Function

    ''' <summary>
    ''' Reads a string stored as a GetUInt length followed by that many ASCII bytes, then moves
    ''' iOffset past both. For example, bytes 03 'A' 'B' 'C' give "ABC" and advance the offset by 4.
    ''' A length of 0 gives an empty string. A length that would run past the array throws
    ''' ArgumentOutOfRangeException, which is rethrown to the caller like any other error.
    ''' </summary>
    Private Function GetStr(ByVal RecdBytes As Byte(), ByRef iOffset As Int32) As String
        Try
            Dim iSize As Int32 = CInt(GetUInt(RecdBytes, iOffset))
            If iSize < 0 OrElse iOffset < 0 OrElse iOffset > RecdBytes.Length OrElse iSize > RecdBytes.Length - iOffset Then
                Throw New ArgumentOutOfRangeException("iSize")
            End If
            Dim bytes((iSize - 1)) As Byte
            Array.Copy(RecdBytes, iOffset, bytes, 0, iSize)
            iOffset += iSize
            Return System.Text.Encoding.ASCII.GetString(bytes)
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Decodes an unsigned base-128 integer. Each byte contributes its low 7 bits, least
    ''' significant group first, and a set high bit means another byte follows, up to five bytes.
    ''' For example, 0x96 0x01 gives 0x16 + (1 &lt;&lt; 7) = 150 and advances iOffset by 2. A single
    ''' 0x05 gives 5 and advances it by 1.
    ''' </summary>
    Private Function GetUInt(ByVal RecdBytes As Byte(), ByRef iOffset As Int32) As UInt32
        Try
            Dim iSize As UInt32 = 0
            Dim i As Int32 = 0
            Dim cTransient As Byte
            Do
                cTransient = RecdBytes(i + iOffset)
                iSize += CUInt(cTransient And &H7F) << (7 * i)
                If ((cTransient And &H80) = 0) Then
                    Exit Do
                End If
                i += 1
            Loop Until i > 4
            ' i counts the continuation bytes seen, so i + 1 is the number of bytes consumed.
            iOffset += i + 1
            Return (iSize)
        Catch ex As Exception
            ' Reading past the end of the array is logged and returns 0, and iOffset is left
            ' unchanged because it only advances after the loop.
            Call ErrorLog(ex)
        End Try
    End Function


    ''' <summary>
    ''' Decodes a market-depth packet in sequence: sequence ID, instrument, session index, a counted
    ''' list of bid levels, a counted list of offer levels, then total bid and offer quantities.
    ''' Unlike MarketWatch, errors are logged and rethrown.
    ''' </summary>
    Public Function MarketDepth(ByVal RecdBytes() As Byte) As IMMarketDepth
        Dim md As IMMarketDepth = New IMMarketDepth()
        Try
            Dim iOffset As Int32 = 0
            md.SeqID = BitConverter.ToInt32(RecdBytes, iOffset)
            iOffset += 4
            md.InstID = GetStr(RecdBytes, iOffset)
            md.SessionIndex = BitConverter.ToInt32(RecdBytes, iOffset)
            iOffset += 4
            md.NoOfBids = GetUInt(RecdBytes, iOffset)
            ' ReDim with upper bound 4 gives five slots, indexes 0 to 4, so at most five levels
            ' per side are accepted. A larger count throws before any level is read.
            ReDim md.Bid(4)
            If md.NoOfBids > CUInt(md.Bid.Length) Then
                Throw New ArgumentOutOfRangeException("NoOfBids")
            End If
            ' Each level is a Single rate, a Single quantity, then a variable-length order count.
            ' Level n goes to slot n-1. A count of 0 reads nothing and leaves all five slots at
            ' their defaults.
            For i As Int32 = 1 To md.NoOfBids
                md.Bid(i - 1).Rate = BitConverter.ToSingle(RecdBytes, iOffset)
                iOffset += 4
                md.Bid(i - 1).Qty = BitConverter.ToSingle(RecdBytes, iOffset)
                iOffset += 4
                md.Bid(i - 1).NoOfOrders = GetUInt(RecdBytes, iOffset)
            Next
            md.NoOfOffs = GetUInt(RecdBytes, iOffset)
            ReDim md.Off(4)
            If md.NoOfOffs > CUInt(md.Off.Length) Then
                Throw New ArgumentOutOfRangeException("NoOfOffs")
            End If
            For i As Int32 = 1 To md.NoOfOffs
                md.Off(i - 1).Rate = BitConverter.ToSingle(RecdBytes, iOffset)
                iOffset += 4
                md.Off(i - 1).Qty = BitConverter.ToSingle(RecdBytes, iOffset)
                iOffset += 4
                md.Off(i - 1).NoOfOrders = GetUInt(RecdBytes, iOffset)
            Next
            md.TotBidQty = BitConverter.ToSingle(RecdBytes, iOffset)
            iOffset += 4
            md.TotOffQty = BitConverter.ToSingle(RecdBytes, iOffset)
            iOffset += 4
        Catch ex As Exception
            Call ErrorLog(ex)
            Throw
        End Try
        Return md
    End Function

    ''' <summary>
    ''' Sequential layout with Pack 1 gives a marshalled size of 8 bytes: 3 signature bytes, 1
    ''' message-type byte from the Byte-based enum, then a 4-byte length, with no padding between
    ''' them.
    ''' </summary>
    <Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
    Public Structure IMTcpMsgHdr
        ''' <summary>
        ''' Marshalling needs exactly 3 bytes here, and the MsgSign setter always produces that
        ''' length.
        ''' </summary>
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=3)> Private _MsgSign() As Byte
        Public MsgType As eIM_TCPMsgCodes
        Public MsgLen As Int32
        Public Property MsgSign() As String
            Get
                ' Null bytes are dropped and spaces trimmed, so a signature set from shorter text
                ' reads back as that text.
                Return Trim(System.Text.Encoding.ASCII.GetString(_MsgSign).Replace(Chr(0), ""))
            End Get
            Set(ByVal tempValue As String)
                ' Padding to 4 with null characters and then calling Remove(3) leaves exactly
                ' three characters. "AB" becomes "AB" plus one null, and "ABCDE" is cut to "ABC".
                tempValue = tempValue.PadRight(4, Chr(0)).Remove(3)
                _MsgSign = System.Text.Encoding.ASCII.GetBytes(tempValue)
            End Set
        End Property
    End Structure

    ''' <summary>
    ''' Byte-based, so each code fits the single message-type byte of IMTcpMsgHdr.
    ''' </summary>
    Public Enum eIM_TCPMsgCodes As Byte
        LoginReq = Asc("2")
        LoginSuccess = &H3
        LoginFailure = 69
        HtBtReq = 60
        HtBtResp = &H2
        ForcedDisconnect = &H5
        Data = &H1
    End Enum

    Public Enum ePktType
        MktWatch = &H2
        MktDepth = &H1
    End Enum

    Public Enum eSessionIndex
        PreOpen = &H0
        Trading = &H1
        ClientCodeCorrection = &H2
        Halt = &H3
        PostClose = &H4
    End Enum

    ''' <summary>
    ''' One price level of market depth, filled by MarketDepth.
    ''' </summary>
    Public Structure BidOff
        Public Rate As Single
        Public Qty As Single
        Public NoOfOrders As UInt32
    End Structure

    ''' <summary>
    ''' After MarketDepth, Bid and Off each have five slots, and only the first NoOfBids or NoOfOffs
    ''' entries are filled from the packet.
    ''' </summary>
    Public Structure IMMarketDepth
        Public SeqID As Int32
        Public InstID As String
        Public SessionIndex As eSessionIndex
        Public NoOfBids As UInt32
        Public Bid() As BidOff
        Public NoOfOffs As UInt32
        Public Off() As BidOff
        Public TotBidQty As Single
        Public TotOffQty As Single
    End Structure

    ''' <summary>
    ''' Members are declared in the same order in which MarketWatch reads them from the packet.
    ''' </summary>
    Public Structure IMMarketWatch
        Public SeqNo As Int32
        Public InstID As String
        Public OffPrice As Single
        Public OffQty As Single
        Public BidPrice As Single
        Public BidQty As Single
        Public BidPriceMvmt As Single
        Public OffPriceMvmt As Single
        Public BidQtyMvmt As Single
        Public OffQtyMvmt As Single
        Public LastTrdPrice As Single
        Public LastTrdQty As Single
        Public LastTrdTime As String
        Public TransactTime As String
        Public LTPMvmt As Single
        Public TotalVolume As Single
        Public TotalTrades As UInt32
        Public dbpLower As Single
        Public dbpHigher As Single
        Public PrevClose As Single
        Public High As Single
        Public Low As Single
        Public PercChange As Single
        Public AvgPrice As Single
        Public Close As Single
        Public LifetimeHigh As Single
        Public LifetimeLow As Single
        Public Turnover As Single
        Public LastTrdType As eTrdType
        Public Open As Single
        Public OpenInterest As Single
        Public SpotPrice As Single
        Public HighestBid As Single
        Public LowestOff As Single
    End Structure

    Public Enum eTrdType
        NeutralTick
        PlusTick
        ZeroPlusTick
        MinusTick
        ZeroMinusTick
    End Enum

    ''' <summary>
    ''' GetSecDesc omits empty strings and an IDSource of 0. Token is not written into any message
    ''' built in this module.
    ''' </summary>
    Public Structure IMSecurityDesc
        Public SecurityTyp As String
        Public Symbol As String
        Public MaturityMonthYear As String
        Public MaturityDay As String
        Public SecID As String
        Public IDSource As Int32
        Public Token As UInt32
    End Structure

    Public Structure IMOrderPacket
        Public ClOrdID As Int64
        Public SecDesc As IMSecurityDesc
        Public Order As IMOrdTrdDet
        Public Text As String
    End Structure

    Public Structure IMOrderCancelReplaceReq
        Public ClOrdID As Int64
        Public OrigClOrdID As Int64
        Public OrderID As String
        Public SecDesc As IMSecurityDesc
        Public Order As IMOrdTrdDet
        Public Text As String
    End Structure

    Public Structure IMOrderCancelReq
        Public ClOrdID As Int64
        Public OrigClOrdID As Int64
        Public OrderID As String
        Public SecDesc As IMSecurityDesc
        Public Side As eSide
        Public TransactTime As Date
        ''' <summary>
        ''' IMOrdCancelReq sends this value: local time formatted yyyyMMdd-HH:mm:ss without
        ''' conversion. UTCTransactTime instead converts to UTC and adds milliseconds.
        ''' </summary>
        Public ReadOnly Property sTransactTime() As String
            Get
                Return TransactTime.ToString("yyyyMMdd-HH:mm:ss")
            End Get
        End Property
        Public ReadOnly Property UTCTransactTime() As String
            Get
                Return TransactTime.ToUniversalTime.ToString("yyyyMMdd-HH:mm:ss.fff")
            End Get
        End Property
        Public Text As String
    End Structure

    Public Structure IMOrdTrdDet
        Public OrdTyp As eOrdTyp
        Public TimeInForce As eTimeInForce
        Public ExpireDtTm As Date
        ''' <summary>
        ''' sExpireDate feeds ExpireDate for GTD orders. Only the date part is sent, and the time is
        ''' available separately through sExpireTime.
        ''' </summary>
        Public ReadOnly Property sExpireDate() As String
            Get
                Return ExpireDtTm.ToString("yyyyMMdd")
            End Get
        End Property
        Public ReadOnly Property sExpireTime() As String
            Get
                Return ExpireDtTm.ToString("HH:mm:ss")
            End Get
        End Property
        Public Side As eSide
        Public OrdQty As Int32
        Public DiscQty As Int32
        Public Price As Single
        Public TrigPrice As Single
        Public Account As String
        Public TransactTime As Date
        ''' <summary>
        ''' These are the same two formats as in IMOrderCancelReq. The order builders send the local
        ''' one.
        ''' </summary>
        Public ReadOnly Property sTransactTime() As String
            Get
                Return TransactTime.ToString("yyyyMMdd-HH:mm:ss")
            End Get
        End Property
        Public ReadOnly Property UTCTransactTime() As String
            Get
                Return TransactTime.ToUniversalTime.ToString("yyyyMMdd-HH:mm:ss.fff")
            End Get
        End Property
        Public HandlInst As Int32
        Public AcctType As eAcctTypeNM
        Public ExecBroker As String
        ''' <summary>
        ''' Sent under the custom TerminalInfo tag when positive. GetExecRep fills it back from an
        ''' OrderEntryOperatorID party entry.
        ''' </summary>
        Public TerminalInfo As Int64
    End Structure

    Public Structure IMExecutionReport
        Public ExecID As String
        Public SecExecID As String
        Public ClOrdID As Int64
        Public OrigClOrdID As Int64
        Public OrderID As String
        Public MultiLegRepTyp As eMultiLegRepTyp
        Public SecOrdID As String
        Public ExecTransTyp As eExecTransTyp
        Public ExecRefID As String
        Public _ExecTyp As eOrdStatus
        ''' <summary>
        ''' The character is kept as its code in an eOrdStatus field. For example, setting "0"
        ''' stores 48, and the getter turns it back with Chr.
        ''' </summary>
        Public Property ExecTyp() As Char
            Get
                Return Chr(_ExecTyp)
            End Get
            Set(ByVal tempValue As Char)
                _ExecTyp = Asc(tempValue)
            End Set
        End Property
        ''' <summary>
        ''' OrdStatus uses the same character-code storage as ExecTyp.
        ''' </summary>
        Public _OrdStatus As eOrdStatus
        Public Property OrdStatus() As Char
            Get
                Return Chr(_OrdStatus)
            End Get
            Set(ByVal tempValue As Char)
                _OrdStatus = Asc(tempValue)
            End Set
        End Property
        Public OrdRejReason As String
        Public Text As String
        Public LastShares As Int32
        Public LastPx As Single
        Public LeavesQty As Int32
        Public CumQty As Int32
        Public AvgPx As Single
        Public SecDesc As IMSecurityDesc
        Public Trade As IMOrdTrdDet
        Public TerminalID As String
        Public OrderSource As String
        Public ExecRestatementReason As Int32
    End Structure

    Public Structure IMOrderCancelReject
        Public ClOrdID As Int64
        Public OrigClOrdID As Int64
        Public OrderID As String
        ''' <summary>
        ''' This field is private here, unlike in IMExecutionReport, so the status can be reached
        ''' only through the OrdStatus property.
        ''' </summary>
        Private _OrdStatus As eOrdStatus
        Public Property OrdStatus() As Char
            Get
                Return Chr(_OrdStatus)
            End Get
            Set(ByVal tempValue As Char)
                _OrdStatus = Asc(tempValue)
            End Set
        End Property
        Public CxlRejRespTo As eCxlRejRespTo
        Public CxlRejReason As String
        Public Text As String
        Public ExecBroker As String
    End Structure

    Public Structure IMBusinessMsgReject
        Public BusRejRefID As String
        Public RefSeqNo As Int32
        Public RefMsgTyp As String
        ''' <summary>
        ''' Holds the tag number that the reject refers to, as parsed from text by GetBusMsgRej.
        ''' </summary>
        Public RefTagID As MsgTag
        Public BusRejReason As String
        Public Text As String
    End Structure

End Module

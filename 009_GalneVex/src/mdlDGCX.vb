' Builds FIX text for one fixed counterparty and reads its replies, with every field written as a
' numeric tag, "=", a value and a Chr(1) delimiter. StandardHeaderDG and StandardTrailerDG supply
' the session envelope, whose body-length and checksum fields hold placeholder text.
' GetBodyLengthDG and GetChkSumDG compute values of the kind those fields take. The request
' builders (logon, reject, new order, modify, cancel) return body fragments only, and the three
' Get parsers split an inbound string into the matching Structure. Builders log failures through
' ErrorLog and return an empty string, while parsers return whatever fields they filled before a
' failure.
Imports ClassLibrary
Imports GalneVex.mdlFIX

Public Module mdlDGCX


#Region " Message Headers & Trailers "
    ''' <summary>
    ''' Header constants are built once at module load, so the protocol version and target comp ID
    ''' can't change at run time.
    ''' </summary>
    Private Const cFIXVER As String = "FIXT.1.1"
    Private Const cTARGETCOMPID As String = "DGCX"

    Private m_sBeginString As String = MsgTag.BeginString & "=" & cFIXVER & Chr(1)
    ''' <summary>
    ''' The "&lt;bodylen&gt;" text is a placeholder and nothing in this module replaces it.
    ''' </summary>
    Private m_sBodyLen As String = MsgTag.BodyLength & "=" & "<bodylen>" & Chr(1)
    Private m_sTargetCompID As String = MsgTag.TargetCompID & "=" & cTARGETCOMPID & Chr(1)
    Private m_sSendingTime As String = MsgTag.SendingTime & "=" & "<time>" & Chr(1)
    Private m_sCheckSum As String = MsgTag.CheckSum & "=" & "<chksum>" & Chr(1)

    Private m_sNoEncryption As String = MsgTag.EncryptMethod & "=" & "0" & Chr(1)
    Private m_sHeartBtInt As String = MsgTag.HeartBtInt & "=" & "1" & Chr(1)
    Private m_htMsgTag As Hashtable

    ''' <summary>
    ''' Fields go out in this order: BeginString, BodyLength, MsgType, SenderCompID, TargetCompID,
    ''' MsgSeqNum, SendingTime. BodyLength therefore still carries its placeholder when this
    ''' returns.
    ''' </summary>
    Public Function StandardHeaderDG(ByVal sMsgType As String, ByVal iSeqNo As Int32, ByVal sSenderCompID As String, ByVal sSenderSubID As String) As String
        Try
            Dim sHdr As String

            ' In VB, concatenating an enum member with & writes its numeric value, so each MsgTag
            ' becomes the tag number.
            sHdr = m_sBeginString & m_sBodyLen & GetMsgType(sMsgType) & GetSenderCompID(sSenderCompID) & m_sTargetCompID
            sHdr &= GetSeqNo(iSeqNo) & GetSendingTime()

            Return sHdr
        Catch ex As Exception
            ErrorLog(ex)
            Return String.Empty
        End Try
    End Function

    Private Function GetMsgType(ByVal sMsgType As String) As String
        Return MsgTag.MsgType & "=" & sMsgType & Chr(1)
    End Function

    Private Function GetSenderCompID(ByVal sSenderCompID As String) As String
        Return MsgTag.SenderCompID & "=" & sSenderCompID & Chr(1)
    End Function

    Private Function GetSeqNo(ByVal iSeqNo As Int32) As String
        Return MsgTag.MsgSeqNum & "=" & iSeqNo.ToString & Chr(1)
    End Function
    Private Function GetSeqNo() As String
        Return MsgTag.MsgSeqNum & "=" & "<SeqNo>" & Chr(1)
    End Function

    ''' <summary>
    ''' The time is local (Now), with millisecond precision.
    ''' </summary>
    Private Function GetSendingTime() As String
        Return MsgTag.SendingTime & "=" & Now.ToString("yyyyMMdd-HH:mm:ss.fff") & Chr(1)
    End Function

    ''' <summary>
    ''' Returns the checksum field with its placeholder text rather than a computed value.
    ''' </summary>
    Public Function StandardTrailerDG() As String
        Return m_sCheckSum
    End Function

    ''' <summary>
    ''' Counts the characters that follow the Chr(1) just before the MsgType tag, up to the end of
    ''' sMsg. Example: for a 60-character string whose delimiter before MsgType is at index 19, the
    ''' result is 60 - 19 - 1 = 40. If that delimiter is missing, IndexOf gives -1 and the result is
    ''' the whole length.
    ''' </summary>
    Public Function GetBodyLengthDG(ByVal sMsg As String) As String
        Try
            Return (sMsg.Length - sMsg.IndexOf(Chr(1) & MsgTag.MsgType) - 1).ToString
        Catch ex As Exception
            ErrorLog(ex)
            Return String.Empty
        End Try

    End Function

    ''' <summary>
    ''' Adds the Asc code of every character and keeps the low byte, padded to three digits. For
    ''' example, a sum of 1000 gives 1000 Mod 256 = 232, so "232", and a sum of 5 gives "005". A
    ''' Long holds the sum, so long messages can't overflow it.
    ''' </summary>
    Public Function GetChkSumDG(ByVal sMsg As String) As String
        Try
            Dim ChkSum As Long
            Dim sMsgChk As Char() = sMsg.ToCharArray
            For icnt As Int32 = 0 To sMsgChk.Length - 1
                ChkSum += Asc(sMsgChk(icnt))
            Next
            Dim l As Long = ChkSum Mod 256
            Return l.ToString("000")
        Catch ex As Exception
            ErrorLog(ex)
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Only EncryptMethod=0, the given HeartBtInt and a fixed tag 1137 with value 9 are written.
    ''' </summary>
    Public Function DGLogonRequest(ByVal iHeartBtInt As Int32, Optional ByVal bResetSeqNum As Boolean = False, Optional ByVal iNextExpMsgSeqNum As Int32 = 0) As String
        Try

            Return m_sNoEncryption & MsgTag.HeartBtInt & "=" & iHeartBtInt & Chr(1) & _
                     1137 & "=" & 9 & Chr(1)

        Catch ex As Exception
            ErrorLog(ex)
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' RefSeqNum is always written, and each optional argument adds its field only when it differs
    ''' from its default (None or empty).
    ''' </summary>
    Public Function DGRejectMsg(ByVal iSeqNum As Int32, Optional ByVal Tag As MsgTag = MsgTag.None, _
                              Optional ByVal sMsgType As String = "", _
                              Optional ByVal SessRjtReason As eSessionRejectReason = eSessionRejectReason.None, _
                              Optional ByVal sText As String = "") As String
        Try
            Dim FIXMsgBuilder As New System.Text.StringBuilder

            FIXMsgBuilder.Append(MsgTag.RefSeqNum & "=" & iSeqNum & Chr(1))
            If Tag <> MsgTag.None Then FIXMsgBuilder.Append(MsgTag.RefTagID & "=" & Tag & Chr(1))
            If sMsgType <> String.Empty Then FIXMsgBuilder.Append(MsgTag.RefMsgType & "=" & sMsgType & Chr(1))
            If SessRjtReason <> eSessionRejectReason.None Then FIXMsgBuilder.Append(MsgTag.SessionRejectReason & "=" & SessRjtReason & Chr(1))
            ' When no text is given, Text falls back to the reason's enum description, except for
            ' None and Other. Example: SessRjtReason = Other with an empty sText produces no Text
            ' field at all.
            If sText <> String.Empty Then
                FIXMsgBuilder.Append(MsgTag.Text & "=" & sText & Chr(1))
            Else
                If SessRjtReason <> eSessionRejectReason.None And SessRjtReason <> eSessionRejectReason.Other Then FIXMsgBuilder.Append(MsgTag.Text & "=" & GetEnumDesc(SessRjtReason) & Chr(1))

            End If

            Return FIXMsgBuilder.ToString
        Catch ex As Exception
            ErrorLog(ex)
            Return String.Empty
        End Try

    End Function

    ''' <summary>
    ''' Filled by DGGetBusMsgRej, and any tag missing from the message leaves its field at Nothing
    ''' or 0.
    ''' </summary>
    Public Structure DGBusinessMsgReject

        Public BusRejRefID As String
        Public RefSeqNo As Int32
        Public RefMsgTyp As String
        Public RefTagID As MsgTag
        Public BusRejReason As String
        Public Text As String

    End Structure
    ''' <summary>
    ''' Splits on Chr(1) and then on "=". Only the part after the first "=" is kept, so a value that
    ''' itself contains "=" is cut there. A repeated tag overwrites the earlier value. A non-numeric
    ''' tag makes CType throw, which ends parsing and keeps the fields already set.
    ''' </summary>
    Public Function DGGetBusMsgRej(ByVal sMsg As String) As DGBusinessMsgReject
        Dim BusMsgRejRep As New DGBusinessMsgReject
        Try
            Dim FIXElm() As String = sMsg.Split(Chr(1))
            Dim FIXTagValue() As String

            For iCnt As Int32 = 0 To FIXElm.Length - 1
                If FIXElm(iCnt).Contains("=") Then
                    FIXTagValue = FIXElm(iCnt).Split("=")
                    ' CType turns the tag text into its number, so a tag with no Case here is
                    ' simply skipped.
                    Select Case CType(FIXTagValue(0), MsgTag)
                        Case MsgTag.BusinessRejectRefID : BusMsgRejRep.BusRejRefID = FIXTagValue(1)
                        Case MsgTag.RefSeqNum : BusMsgRejRep.RefSeqNo = FIXTagValue(1)
                        Case MsgTag.RefMsgType : BusMsgRejRep.RefMsgTyp = FIXTagValue(1)
                        Case MsgTag.RefTagID : BusMsgRejRep.RefTagID = FIXTagValue(1)
                        Case MsgTag.BusinessRejectReason : BusMsgRejRep.BusRejReason = FIXTagValue(1)
                        Case MsgTag.Text : BusMsgRejRep.Text = FIXTagValue(1)
                    End Select
                End If
            Next

        Catch ex As Exception
            ErrorLog(ex)
        End Try

        Return BusMsgRejRep

    End Function

#End Region
    ''' <summary>
    ''' Backed by Byte, so role codes must stay within 0 to 255.
    ''' </summary>
    Enum ePartyRole As Byte
        ExecutingFirm = 1
        InitiatingTrader = 11
        EnteringTrader = 36
    End Enum

    Public Structure Parties

        Public PartyID As String
        Public PartyIDSource As String
        Public PartyRole As ePartyRole

    End Structure

    Public Structure DGSecurityDesc

        Public Symbol As String
        Public SecurityID As String
        Public SecurityIDSource As String
        Public Side As eSide
        Public TransactTime As Date
        Public OrdTyp As eOrdTyp
        Public MaturityMonthYear As String
        Public MaturityDay As String
        Public IDSource As Int32

    End Structure

    ''' <summary>
    ''' Shared by the order builders and by DGGetExecRep. The read-only string properties give the
    ''' date formats those builders write.
    ''' </summary>
    Public Structure DGOrdTrdDet

        Public OrdTyp As eOrdTyp
        Public TimeInForce As Custom.eTimeInForce
        Public ExpireDtTm As Date
        Public ReadOnly Property sExpireDate() As String
            Get
                Return ExpireDtTm.ToString("yyyyMMdd")
            End Get
        End Property
        ''' <summary>
        ''' Only the time part of ExpireDtTm, with seconds and no fraction.
        ''' </summary>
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
        ''' Unlike the header's SendingTime, this has no milliseconds.
        ''' </summary>
        Public ReadOnly Property sTransactTime() As String
            Get
                Return TransactTime.ToString("yyyyMMdd-HH:mm:ss")
            End Get
        End Property
        Public HandlInst As Int32
        Public AcctType As eAcctType
        Public ExecBroker As String
        ''' <summary>
        ''' Written as custom tag 9227 only when positive, and filled from that tag on parse.
        ''' </summary>
        Public TerminalInfo As Int64

    End Structure

#Region " Single Order placement "

    ''' <summary>
    ''' DGOrdPlaceReq reads ClOrdID, SecDesc, Order and Text from this packet. Its own Account,
    ''' HandlInst, DiscQty, NoPartyIDs and Party aren't read there, since the account, handling and
    ''' disclosed quantity come from the nested Order.
    ''' </summary>
    Public Structure DGOrderPacket

        Public ClOrdID As Int64
        Public NoPartyIDs As Int32
        Public Party() As Parties
        Public _TradeDate As DateTime
        ''' <summary>
        ''' Exposes _TradeDate as an eight-character yyyyMMdd string.
        ''' </summary>
        Public Property TradeDate() As String

            Get
                Return _TradeDate.ToString("yyyyMMdd")
            End Get

            Set(ByVal value As String)

                ' Any value not exactly eight characters long is ignored and the previous date is
                ' kept.
                If value.Length <> 8 Then Exit Property

                ' Characters 0-3 are the year, 4-5 the month and 6-7 the day. DateSerial rolls
                ' months or days that are out of range into the next period instead of failing.
                _TradeDate = DateSerial(Conv2Int(value.Substring(0, 4)), Conv2Int(value.Substring(4, 2)), Conv2Int(value.Substring(6, 2)))

            End Set

        End Property

        Public Account As String
        Public HandlInst As Byte
        Public ExecInst As Char
        Public DiscQty As Int32

        Public SecDesc As DGSecurityDesc

        Public Order As DGOrdTrdDet
        Public Text As String
    End Structure


    ''' <summary>
    ''' Fields are appended in a fixed order, and optional ones appear only when they have a usable
    ''' value.
    ''' </summary>
    Public Function DGOrdPlaceReq(ByVal OrdPkt As DGOrderPacket, Optional ByVal bRjtNewOrd As Boolean = False) As String

        Try
            Dim FIXMsgBuilder As New System.Text.StringBuilder

            FIXMsgBuilder.Append(MsgTag.ClOrdID & "=" & OrdPkt.ClOrdID & Chr(1))

            FIXMsgBuilder.Append(GetSecDesc(OrdPkt.SecDesc))

            FIXMsgBuilder.Append(MsgTag.OrdType & "=" & OrdPkt.Order.OrdTyp & Chr(1))
            FIXMsgBuilder.Append(MsgTag.TimeInForce & "=" & OrdPkt.Order.TimeInForce & Chr(1))

            ' ExpireDate is sent only for GTD orders, as a date with no time.
            If OrdPkt.Order.TimeInForce = Custom.eTimeInForce.GTD Then FIXMsgBuilder.Append(MsgTag.ExpireDate & "=" & OrdPkt.Order.sExpireDate & Chr(1))

            FIXMsgBuilder.Append(MsgTag.Side & "=" & OrdPkt.Order.Side & Chr(1))
            FIXMsgBuilder.Append(MsgTag.OrderQty & "=" & OrdPkt.Order.OrdQty & Chr(1))
            ' MaxFloor (disclosed quantity) is omitted when zero, which means the whole quantity
            ' is shown.
            If OrdPkt.Order.DiscQty > 0 Then FIXMsgBuilder.Append(MsgTag.MaxFloor & "=" & OrdPkt.Order.DiscQty & Chr(1))
            ' When bRjtNewOrd is True, the price field carries non-numeric text instead of the
            ' order's price.
            If bRjtNewOrd = True Then
                FIXMsgBuilder.Append(MsgTag.Price & "=" & "ABCD")
            Else
                ' A zero price leaves out the Price tag, as it is for orders that carry no limit
                ' price.
                If OrdPkt.Order.Price > 0 Then FIXMsgBuilder.Append(MsgTag.Price & "=" & OrdPkt.Order.Price & Chr(1))
            End If
            ' StopPx is added only for Stop and StopLimit orders, using TrigPrice.
            If OrdPkt.Order.OrdTyp = eOrdTyp.Stop OrElse OrdPkt.Order.OrdTyp = eOrdTyp.StopLimit Then FIXMsgBuilder.Append(MsgTag.StopPx & "=" & OrdPkt.Order.TrigPrice & Chr(1))

            If OrdPkt.Order.Account <> "" Then FIXMsgBuilder.Append(MsgTag.Account & "=" & OrdPkt.Order.Account & Chr(1))

            FIXMsgBuilder.Append(MsgTag.TransactTime & "=" & OrdPkt.Order.sTransactTime & Chr(1))

            FIXMsgBuilder.Append(MsgTag.HandlInst & "=" & OrdPkt.Order.HandlInst & Chr(1))

            FIXMsgBuilder.Append(MsgTag.AcctType & "=" & OrdPkt.Order.AcctType & Chr(1))

            If OrdPkt.Order.TerminalInfo > 0 Then FIXMsgBuilder.Append(9227 & "=" & OrdPkt.Order.TerminalInfo & Chr(1))

            If OrdPkt.Text <> "" Then FIXMsgBuilder.Append(MsgTag.Text & "=" & OrdPkt.Text & Chr(1))

            Return FIXMsgBuilder.ToString
        Catch ex As Exception
            ErrorLog(ex)
            Return String.Empty
        End Try

    End Function

#End Region

#Region " Modification Order "

    ''' <summary>
    ''' Input for DGOrdModifyReq. OrigClOrdID names the order being replaced and ClOrdID names the
    ''' replacement.
    ''' </summary>
    Public Structure DGOrderCancelReplaceReq

        Public ClOrdID As Int64
        Public OrigClOrdID As Int64
        Public OrderID As String
        Public SecDesc As DGSecurityDesc
        Public Order As DGOrdTrdDet
        Public Text As String

    End Structure

    ''' <summary>
    ''' Mirrors DGOrdPlaceReq with three differences. It adds OrigClOrdID and an OrderID that is
    ''' sent when non-empty. It leaves out TimeInForce for Day orders. It never writes the terminal
    ''' tag.
    ''' </summary>
    Public Function DGOrdModifyReq(ByVal OrdCanRepReq As DGOrderCancelReplaceReq) As String
        Try
            Dim FIXMsgBuilder As New System.Text.StringBuilder

            FIXMsgBuilder.Append(MsgTag.ClOrdID & "=" & OrdCanRepReq.ClOrdID & Chr(1))
            FIXMsgBuilder.Append(MsgTag.OrigClOrdID & "=" & OrdCanRepReq.OrigClOrdID & Chr(1))

            If OrdCanRepReq.OrderID <> "" Then FIXMsgBuilder.Append(MsgTag.OrderID & "=" & OrdCanRepReq.OrderID & Chr(1))

            FIXMsgBuilder.Append(GetSecDesc(OrdCanRepReq.SecDesc))

            FIXMsgBuilder.Append(MsgTag.OrdType & "=" & OrdCanRepReq.Order.OrdTyp & Chr(1))
            ' A Day time-in-force isn't sent on a modify, while a new order always sends
            ' TimeInForce.
            If OrdCanRepReq.Order.TimeInForce <> Custom.eTimeInForce.Day Then FIXMsgBuilder.Append(MsgTag.TimeInForce & "=" & OrdCanRepReq.Order.TimeInForce & Chr(1))
            If OrdCanRepReq.Order.TimeInForce = Custom.eTimeInForce.GTD Then FIXMsgBuilder.Append(MsgTag.ExpireDate & "=" & OrdCanRepReq.Order.sExpireDate & Chr(1))
            FIXMsgBuilder.Append(MsgTag.Side & "=" & OrdCanRepReq.Order.Side & Chr(1))
            FIXMsgBuilder.Append(MsgTag.OrderQty & "=" & OrdCanRepReq.Order.OrdQty & Chr(1))
            If OrdCanRepReq.Order.DiscQty > 0 Then FIXMsgBuilder.Append(MsgTag.MaxFloor & "=" & OrdCanRepReq.Order.DiscQty & Chr(1))
            If OrdCanRepReq.Order.Price > 0 Then FIXMsgBuilder.Append(MsgTag.Price & "=" & OrdCanRepReq.Order.Price & Chr(1))
            If OrdCanRepReq.Order.OrdTyp = eOrdTyp.Stop OrElse OrdCanRepReq.Order.OrdTyp = eOrdTyp.StopLimit Then FIXMsgBuilder.Append(MsgTag.StopPx & "=" & OrdCanRepReq.Order.TrigPrice & Chr(1))

            If OrdCanRepReq.Order.Account <> "" Then FIXMsgBuilder.Append(MsgTag.Account & "=" & OrdCanRepReq.Order.Account & Chr(1))

            FIXMsgBuilder.Append(MsgTag.TransactTime & "=" & OrdCanRepReq.Order.sTransactTime & Chr(1))

            FIXMsgBuilder.Append(MsgTag.HandlInst & "=" & OrdCanRepReq.Order.HandlInst & Chr(1))

            FIXMsgBuilder.Append(MsgTag.AcctType & "=" & OrdCanRepReq.Order.AcctType & Chr(1))

            If OrdCanRepReq.Text <> "" Then FIXMsgBuilder.Append(MsgTag.Text & "=" & OrdCanRepReq.Text & Chr(1))

            Return FIXMsgBuilder.ToString
        Catch ex As Exception
            ErrorLog(ex)
            Return String.Empty
        End Try
    End Function

#End Region

#Region " Order Cancel "

    ''' <summary>
    ''' Side and TransactTime sit on this structure itself, not in a nested DGOrdTrdDet.
    ''' </summary>
    Public Structure DGOrderCancelReq

        Public ClOrdID As Int64
        Public OrigClOrdID As Int64
        Public OrderID As String
        Public SecDesc As DGSecurityDesc
        Public Side As eSide
        Public TransactTime As Date
        Public ReadOnly Property sTransactTime() As String
            Get
                Return TransactTime.ToString("yyyyMMdd-HH:mm:ss")
            End Get
        End Property
        Public Text As String

    End Structure

    ''' <summary>
    ''' Builds the cancel body from ClOrdID, OrigClOrdID, the security fields, Side, TransactTime
    ''' and optional Text.
    ''' </summary>
    Public Function DGOrdCancelReq(ByVal OrdCancelReq As DGOrderCancelReq) As String

        Try
            Dim FIXMsgBuilder As New System.Text.StringBuilder

            FIXMsgBuilder.Append(MsgTag.ClOrdID & "=" & OrdCancelReq.ClOrdID & Chr(1))

            FIXMsgBuilder.Append(MsgTag.OrigClOrdID & "=" & OrdCancelReq.OrigClOrdID & Chr(1))
            FIXMsgBuilder.Append(GetSecDesc(OrdCancelReq.SecDesc))

            FIXMsgBuilder.Append(MsgTag.Side & "=" & OrdCancelReq.Side & Chr(1))
            FIXMsgBuilder.Append(MsgTag.TransactTime & "=" & OrdCancelReq.sTransactTime & Chr(1))

            If OrdCancelReq.Text <> "" Then FIXMsgBuilder.Append(MsgTag.Text & "=" & OrdCancelReq.Text & Chr(1))

            Return FIXMsgBuilder.ToString
        Catch ex As Exception
            ErrorLog(ex)
            Return String.Empty
        End Try
    End Function

#End Region

#Region " Execution Reports "

    ''' <summary>
    ''' Filled by DGGetExecRep. Instrument fields go into SecDesc and order terms into Trade.
    ''' </summary>
    Public Structure DGExecutionReport

        Public ExecID As String
        Public SecExecID As String
        Public ClOrdID As Int64
        Public OrigClOrdID As Int64
        Public OrderID As String
        Public MultiLegRepTyp As eMultiLegRepTyp
        Public SecOrdID As String
        Public ExecTransTyp As eExecTransTyp
        Public ExecRefID As String

        ''' <summary>
        ''' ExecTyp and OrdStatus store the character's code in the enum. Setting "0" stores
        ''' Asc("0") = 48, and the getter turns it back with Chr.
        ''' </summary>
        Public _ExecTyp As eOrdStatus
        Public Property ExecTyp() As Char
            Get
                Return Chr(_ExecTyp)
            End Get
            Set(ByVal value As Char)
                _ExecTyp = Asc(value)
            End Set

        End Property

        Public _OrdStatus As eOrdStatus
        Public Property OrdStatus() As Char
            Get
                Return Chr(_OrdStatus)
            End Get
            Set(ByVal value As Char)
                _OrdStatus = Asc(value)
            End Set

        End Property

        Public OrdRejReason As String
        Public Text As String
        Public LastShares As Int32
        Public LastPx As Single
        Public LeavesQty As Int32
        Public CumQty As Int32
        Public AvgPx As Single
        Public SecDesc As DGSecurityDesc
        Public Trade As DGOrdTrdDet
        Public TerminalID As String

    End Structure

    ''' <summary>
    ''' Uses the same split-and-match loop as DGGetBusMsgRej. Numeric fields convert with CInt or
    ''' CSng, so a non-numeric value throws, ends parsing and keeps the earlier fields.
    ''' </summary>
    Public Function DGGetExecRep(ByVal sMsg As String) As DGExecutionReport

        Dim ExecRep As New DGExecutionReport
        Try
            Dim FIXElm() As String = sMsg.Split(Chr(1))
            Dim FIXTagValue() As String
            Dim Tag As MsgTag

            For iCnt As Int32 = 0 To FIXElm.Length - 1
                If FIXElm(iCnt).Contains("=") Then
                    FIXTagValue = FIXElm(iCnt).Split("=")
                    Tag = CType(FIXTagValue(0), MsgTag)
                    Select Case Tag
                        Case MsgTag.ExecID : ExecRep.ExecID = FIXTagValue(1)
                        Case MsgTag.SecondaryExecID : ExecRep.SecExecID = FIXTagValue(1)
                        ' ClOrdID and OrigClOrdID go through GetOrderID, so prefixed or dashed IDs
                        ' reduce to a number.
                        Case MsgTag.ClOrdID : ExecRep.ClOrdID = GetOrderID(FIXTagValue(1))
                        Case MsgTag.OrigClOrdID : ExecRep.OrigClOrdID = GetOrderID(FIXTagValue(1))
                        Case MsgTag.OrderID : ExecRep.OrderID = FIXTagValue(1)
                        Case MsgTag.MultiLegReportingType : ExecRep.MultiLegRepTyp = CInt(FIXTagValue(1))
                        Case MsgTag.SecondaryOrderID : ExecRep.SecOrdID = FIXTagValue(1)

                        Case MsgTag.ExecTransType : ExecRep.ExecTransTyp = CInt(FIXTagValue(1))
                        Case MsgTag.ExecRefID : ExecRep.ExecRefID = FIXTagValue(1)
                        ' Assigning the string to a Char keeps only its first character.
                        Case MsgTag.ExecType : ExecRep.ExecTyp = FIXTagValue(1)
                        Case MsgTag.OrdStatus : ExecRep.OrdStatus = FIXTagValue(1)
                        Case MsgTag.OrdRejReason : ExecRep.OrdRejReason = FIXTagValue(1)
                        Case MsgTag.Text : ExecRep.Text = FIXTagValue(1)

                        Case MsgTag.LastQty : ExecRep.LastShares = CInt(FIXTagValue(1))
                        Case MsgTag.LastPx : ExecRep.LastPx = CSng(FIXTagValue(1))
                        Case MsgTag.LeavesQty : ExecRep.LeavesQty = CInt(FIXTagValue(1))
                        Case MsgTag.CumQty : ExecRep.CumQty = CInt(FIXTagValue(1))
                        Case MsgTag.AvgPx : ExecRep.AvgPx = CSng(FIXTagValue(1))

                        Case MsgTag.Symbol : ExecRep.SecDesc.Symbol = FIXTagValue(1)
                        Case MsgTag.MaturityMonthYear : ExecRep.SecDesc.MaturityMonthYear = FIXTagValue(1)
                        Case MsgTag.MaturityDay : ExecRep.SecDesc.MaturityDay = FIXTagValue(1)
                        Case MsgTag.SecurityIDSource : ExecRep.SecDesc.IDSource = CInt(FIXTagValue(1))

                        Case MsgTag.OrdType : ExecRep.Trade.OrdTyp = CInt(FIXTagValue(1))
                        Case MsgTag.TimeInForce : ExecRep.Trade.TimeInForce = CShort(FIXTagValue(1))
                        ' Date tags go through Fix2Dt, which expects the yyyyMMdd-HH:mm:ss shape.
                        Case MsgTag.ExpireDate : ExecRep.Trade.ExpireDtTm = Fix2Dt(FIXTagValue(1))
                        Case MsgTag.Side : ExecRep.Trade.Side = CInt(FIXTagValue(1))
                        Case MsgTag.OrderQty : ExecRep.Trade.OrdQty = CInt(FIXTagValue(1))
                        Case MsgTag.MaxFloor : ExecRep.Trade.DiscQty = CInt(FIXTagValue(1))
                        Case MsgTag.Price : ExecRep.Trade.Price = CSng(FIXTagValue(1))
                        Case MsgTag.StopPx : ExecRep.Trade.TrigPrice = CSng(FIXTagValue(1))
                        Case MsgTag.Account : ExecRep.Trade.Account = FIXTagValue(1)
                        Case MsgTag.TransactTime : ExecRep.Trade.TransactTime = Fix2Dt(FIXTagValue(1))
                        Case MsgTag.Price : ExecRep.Trade.Price = CSng(FIXTagValue(1))
                        Case MsgTag.AcctType : ExecRep.Trade.AcctType = CInt(FIXTagValue(1))
                        Case MsgTag.ExecBroker : ExecRep.Trade.ExecBroker = FIXTagValue(1)
                        Case MsgTag.TerminalInfo : ExecRep.Trade.TerminalInfo = FIXTagValue(1)
                        ' The TargetCompID of an inbound report is kept as TerminalID.
                        Case MsgTag.TargetCompID : ExecRep.TerminalID = FIXTagValue(1)
                    End Select
                End If
            Next

        Catch ex As Exception
            ErrorLog(ex)
        End Try

        Return ExecRep

    End Function

#End Region

#Region " Order Cancel Reject "

    ''' <summary>
    ''' OrdStatus is stored as a character code, as in DGExecutionReport.
    ''' </summary>
    Public Structure DGOrderCancelReject

        Public ClOrdID As Int64
        Public OrigClOrdID As Int64
        Public OrderID As String

        Private _OrdStatus As eOrdStatus
        Public Property OrdStatus() As Char
            Get
                Return Chr(_OrdStatus)
            End Get
            Set(ByVal value As Char)
                _OrdStatus = Asc(value)
            End Set

        End Property

        Public CxlRejRespTo As eCxlRejRespTo
        Public CxlRejReason As String

        Public Text As String
        Public ExecBroker As String

    End Structure

    ''' <summary>
    ''' Unlike DGGetExecRep, the IDs here are converted with CLng directly. A dashed or non-numeric
    ''' ClOrdID therefore throws, which stops the parse at that field.
    ''' </summary>
    Public Function DGGetOrdCancRjt(ByVal sMsg As String) As DGOrderCancelReject

        Dim OrdCancelRejRep As New DGOrderCancelReject
        Try
            Dim FIXElm() As String = sMsg.Split(Chr(1))
            Dim FIXTagValue() As String

            For iCnt As Int32 = 0 To FIXElm.Length - 1
                If FIXElm(iCnt).Contains("=") Then
                    FIXTagValue = FIXElm(iCnt).Split("=")
                    Select Case CType(FIXTagValue(0), MsgTag)
                        Case MsgTag.ClOrdID : OrdCancelRejRep.ClOrdID = CLng(FIXTagValue(1))
                        Case MsgTag.OrigClOrdID : OrdCancelRejRep.OrigClOrdID = CLng(FIXTagValue(1))
                        Case MsgTag.OrderID : OrdCancelRejRep.OrderID = FIXTagValue(1)

                        Case MsgTag.OrdStatus : OrdCancelRejRep.OrdStatus = FIXTagValue(1)

                        Case MsgTag.CxlRejResponseTo : OrdCancelRejRep.CxlRejRespTo = CInt(FIXTagValue(1))
                        Case MsgTag.CxlRejReason : OrdCancelRejRep.CxlRejReason = FIXTagValue(1)
                        Case MsgTag.Text : OrdCancelRejRep.Text = FIXTagValue(1)
                        Case MsgTag.ExecBroker : OrdCancelRejRep.ExecBroker = FIXTagValue(1)
                    End Select
                End If
            Next

        Catch ex As Exception
            ErrorLog(ex)
        End Try

        Return OrdCancelRejRep

    End Function

#End Region

#Region "Private Procedure & Function "

    ''' <summary>
    ''' Returns the instrument fields shared by the new, modify and cancel builders. Empty strings
    ''' and a zero IDSource are left out, so an empty SecDesc adds nothing.
    ''' </summary>
    Private Function GetSecDesc(ByVal SecDesc As DGSecurityDesc) As String
        Try
            Dim FIXMsgBuilder As New System.Text.StringBuilder
            If SecDesc.Symbol <> "" Then FIXMsgBuilder.Append(MsgTag.Symbol & "=" & SecDesc.Symbol & Chr(1))
            If SecDesc.MaturityMonthYear <> "" Then FIXMsgBuilder.Append(MsgTag.MaturityMonthYear & "=" & SecDesc.MaturityMonthYear & Chr(1))
            If SecDesc.MaturityDay <> "" Then FIXMsgBuilder.Append(MsgTag.MaturityDay & "=" & SecDesc.MaturityDay & Chr(1))
            If SecDesc.IDSource <> 0 Then FIXMsgBuilder.Append(MsgTag.SecurityIDSource & "=" & SecDesc.IDSource & Chr(1))
            Return FIXMsgBuilder.ToString
        Catch ex As Exception
            ErrorLog(ex)
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds the text as year, month abbreviation and remainder, with "-" turned into a space,
    ''' then parses it with CDate. Example: "yyyy03dd-HH:mm:ss" becomes yyyy, then "Mar" under an
    ''' English culture, then "dd HH:mm:ss". Empty input or a parse failure returns the default
    ''' Date.
    ''' </summary>
    Private Function Fix2Dt(ByVal sFixDt As String) As Date
        Dim iMon As Int32
        Try
            If sFixDt <> String.Empty Then

                iMon = CInt(sFixDt.Substring(4, 2))

                Dim sYr As String = sFixDt.Substring(0, 4)
                ' The year and day here are fixed and serve only to turn the month number into its
                ' "MMM" name. Day 1 exists in every month.
                Dim dt As New Date(2007, iMon, 1)
                Return CDate(sYr & dt.ToString("MMM") & sFixDt.Substring(6).Replace("-", " "))
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Function

    ''' <summary>
    ''' Picks one of three forms. An ID starting with today's yyyyMMdd is taken whole as a Long. A
    ''' dashed ID gives its third part, so "A-B-4512" gives 4512. Anything else goes to Conv2Lng.
    ''' </summary>
    Private Function GetOrderID(ByVal sOrdID As String) As Int64
        Try
            Select Case True
                Case sOrdID.StartsWith(Now.ToString("yyyyMMdd"))
                    Return CLng(sOrdID)
                Case sOrdID.Contains("-")
                    Dim Elem() As String = {}
                    Elem = sOrdID.Split("-")
                    ' Fewer than three dash-separated parts makes this index throw, which is
                    ' logged, and the function then returns 0.
                    Return CLng(Elem(2))
                Case Else
                    Return Conv2Lng(sOrdID)
            End Select
        Catch ex As Exception
            ErrorLog(ex)
        End Try

    End Function

#End Region

End Module

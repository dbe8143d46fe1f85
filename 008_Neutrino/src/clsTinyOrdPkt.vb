' Wraps one order packet and moves it through its exchange lifecycle. The constructor stores the
' packet and its order role, the placement and modification callbacks set Status and the exchange
' times, and trade confirmations add up the filled quantity and the average price. A modification
' happens in two steps. PreModify saves the current packet and applies the new quantity and price,
' then either OnModifySuccess or OnModifyReject follows, and the reject path puts the saved packet
' back. Each callback logs and swallows its own exceptions.
Option Explicit On

Imports ClassLibrary
Imports xCharts.mdlCommon

Public Class clsTinyOrdPkt
    ''' <summary>
    ''' Current packet, changed in place by every write-only setter and every callback.
    ''' </summary>
    Private m_OrdPkt As TinyOrdPkt
    ''' <summary>
    ''' Packet saved by PreModify for OnModifyReject to put back, then replaced with a new empty
    ''' packet once used.
    ''' </summary>
    Private m_OldOrdPkt As TinyOrdPkt
    Private m_SSOrdType As eSSOrdType

    Public Property OrdPkt() As TinyOrdPkt
        Get
            Return m_OrdPkt
        End Get
        Set(value As TinyOrdPkt)
            m_OrdPkt = value
        End Set
    End Property
    Public WriteOnly Property TrigPrice() As Single
        Set(ByVal Value As Single)
            m_OrdPkt.TrigPrice = Value
        End Set
    End Property
    Public WriteOnly Property LocalOrdID() As Integer
        Set(ByVal Value As Integer)
            m_OrdPkt.LocalOrdID = Value
        End Set
    End Property
    Public WriteOnly Property BrokerOrdID() As ULong
        Set(ByVal Value As ULong)
            m_OrdPkt.BrokerOrdID = Value
        End Set
    End Property
    Public WriteOnly Property ExchOrdID() As String
        Set(ByVal Value As String)
            m_OrdPkt.ExchOrdID = Value
        End Set
    End Property
    Public WriteOnly Property TrdQty() As Integer
        Set(ByVal Value As Integer)
            m_OrdPkt.TrdQty = Value
        End Set
    End Property
    Public WriteOnly Property Modf2MktOnConf() As Boolean
        Set(ByVal Value As Boolean)
            m_OrdPkt.Modf2MktOnConf = Value
        End Set
    End Property
    Public WriteOnly Property PlaceOnCanc() As Boolean
        Set(ByVal Value As Boolean)
            m_OrdPkt.PlaceOnCanc = Value
        End Set
    End Property
    Public Property SSOrdType() As eSSOrdType
        Get
            Return m_SSOrdType
        End Get
        Set(ByVal Value As eSSOrdType)
            m_SSOrdType = Value
        End Set
    End Property
    Public Property Status() As eOrdState
        Get
            Return m_OrdPkt.Status
        End Get
        Set(ByVal Value As eOrdState)
            m_OrdPkt.Status = Value
        End Set
    End Property

    Public Sub New(ByVal OrdPkt As TinyOrdPkt, ByVal SSOrdType As eSSOrdType)
        m_OrdPkt = OrdPkt
        m_SSOrdType = SSOrdType
        ' Status starts at -1 until the first placement, rejection or trade callback writes a
        ' named state.
        m_OrdPkt.Status = -1
    End Sub
    Public Sub OnPlaceSuccess(ByVal sExchOrdID As String, ByVal ExchTime As Integer)
        Try
            m_OrdPkt.Status = eOrdState.Live
            m_OrdPkt.ExchOrdID = sExchOrdID
            m_OrdPkt.ExchTime = ExchTime
            ' ExchTime keeps the value passed in, while ExchTimeMS comes from the local clock at
            ' the moment of the callback.
            m_OrdPkt.ExchTimeMS = dt2ms(GetDate())
        Catch e As Exception
            ErrorLog(e)
        End Try
    End Sub
    Public Sub UpdOnPlaceRej()
        Try
            m_OrdPkt.Status = eOrdState.New_Rejected_Or_Sent_To_Exch_Rejected
        Catch e As Exception
            ErrorLog(e)
        End Try
    End Sub
    Public Sub PreModify(ByVal iIncrQty As Integer, ByVal sngNewPrice As Single, ByVal bAtMkt As Boolean)
        Try
            ' Saved before any field changes, so that OnModifyReject has the pre-modification
            ' packet to return to.
            m_OldOrdPkt = OrdPkt
            m_OrdPkt.Status = eOrdState.Pending
            m_OrdPkt.PendQty += iIncrQty
            ' Order quantity is rebuilt as filled plus pending: TrdQty 3, PendQty 5 and iIncrQty 2
            ' give PendQty 7 and OrdQty 10.
            m_OrdPkt.OrdQty = m_OrdPkt.TrdQty + m_OrdPkt.PendQty
            ' A positive price replaces the trigger only on orders that already have one, and sets
            ' the limit to 0 for at-market or to the new price otherwise. A zero price clears both
            ' prices. A negative price leaves both unchanged.
            If sngNewPrice > 0 Then
                If m_OrdPkt.TrigPrice <> 0 Then m_OrdPkt.TrigPrice = sngNewPrice
                If bAtMkt Then m_OrdPkt.LimitPrice = 0 Else m_OrdPkt.LimitPrice = sngNewPrice
            ElseIf sngNewPrice = 0 Then
                m_OrdPkt.LimitPrice = 0
                m_OrdPkt.TrigPrice = 0
            End If
        Catch e As Exception
            ErrorLog(e)
        End Try
    End Sub
    Public Sub OnModifyReject()
        Try
            ' Swaps the packet saved by PreModify back in, then forces Status to Live whatever
            ' status that packet held.
            m_OrdPkt = m_OldOrdPkt
            m_OldOrdPkt = New TinyOrdPkt
            m_OrdPkt.Status = eOrdState.Live
        Catch e As Exception
            ErrorLog(e)
        End Try
    End Sub
    Public Sub OnModifySuccess(ByVal ExchTime As Integer)
        Try
            m_OrdPkt.Status = eOrdState.Live
            m_OrdPkt.ExchTime = ExchTime
            m_OrdPkt.ExchTimeMS = dt2ms(GetDate())
        Catch e As Exception
            ErrorLog(e)
        End Try
    End Sub
    Public Sub OnTradeConf(ByVal iTrdQty As Integer, ByVal sngTrdPrice As Single)
        Try
            ' Running volume-weighted average: ATP 100 over 10 filled, plus 5 filled at 106, gives
            ' (1000 + 530) / 15 = 102. The guard skips zero or negative fills, so there is no
            ' division by zero when TrdQty is also 0.
            If iTrdQty > 0 Then m_OrdPkt.ATP = (m_OrdPkt.ATP * m_OrdPkt.TrdQty + iTrdQty * sngTrdPrice) / (m_OrdPkt.TrdQty + iTrdQty)
            m_OrdPkt.TrdQty += iTrdQty
            ' PendQty can go below zero when more is filled than was pending, and the next line
            ' treats that as Completed.
            m_OrdPkt.PendQty -= iTrdQty
            ' A fill that leaves nothing pending sets Completed, any other fill Partial_Trade.
            If m_OrdPkt.PendQty <= 0 Then m_OrdPkt.Status = eOrdState.Completed Else m_OrdPkt.Status = eOrdState.Partial_Trade
        Catch e As Exception
            ErrorLog(e)
        End Try
    End Sub
End Class

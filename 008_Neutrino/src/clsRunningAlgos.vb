' Keeps the running strategy objects by their ID, with a second table from each instrument token
' to the IDs of the strategies that listed it, and turns the order events those objects raise into
' order requests. Add and Remove keep the two tables and the event wiring in step. An instance's
' token entries are taken out while it is still stored, and they are rebuilt from whatever
' instance is stored afterwards. Each place, modify or cancel event goes through PlaceOrder, which
' fills an OrderRequest from the packet and scrip master lookups and passes a callback that hands
' the assigned local order ID back to the strategy. P&L updates go to the running-algos form while
' it is open, and log lines are passed on through the WriteLog event.
Option Explicit On
Option Strict On

Imports xCharts.mdlCommon
Imports GalneVex
Imports GalneVex.Custom
Imports ClassLibrary
Imports PKInfrastructure


''' <summary>
''' Storage is DictionaryBase's inner Dictionary keyed by the UShort algo ID; writes take its
''' SyncRoot lock, while reads through Item, Keys, Values and Contains do not.
''' </summary>
<Serializable()> Public Class clsRunningAlgos
    Inherits DictionaryBase

    ' The handler is joined by the WithEvents variable that holds the collection, also when a
    ' saved workspace is read back, so it is not saved with it.
    <NonSerialized()> Public Event WriteLog(ByVal iAlgoID As UShort, ByVal sLog As String)

    ''' <summary>
    ''' Maps each token to an ArrayList of boxed UShort algo IDs. A token listed twice by one algo
    ''' gets that ID twice, and each removal pass takes out one occurrence per listing.
    ''' </summary>
    Private m_htTokens As Hashtable

    ''' <summary>
    ''' Only the token table needs creating here; the dictionary comes from DictionaryBase.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        m_htTokens = New Hashtable
    End Sub

    'Get/Set items (by algo ID)
    Default Public Property Item(ByVal iAlgoID As UShort) As clsAlgo
        Get
            ' An absent ID gives Nothing rather than an exception, so Paused and StratStopped need
            ' an ID that Contains confirms.
            Return CType(Dictionary.Item(iAlgoID), clsAlgo)
        End Get
        Set(ByVal objVal As clsAlgo)
            SyncLock Dictionary.SyncRoot
                ' Storing through this setter attaches no handlers and leaves the token table
                ' untouched; Add is the path that keeps those in step.
                Dictionary.Item(iAlgoID) = objVal
            End SyncLock
        End Set
    End Property

    'Get collection containing just the keys for this dictionary
    Public ReadOnly Property Keys() As System.Collections.ICollection
        Get
            Return Dictionary.Keys
        End Get
    End Property

    'Get collection just containing all the clsAlgos instances
    Public ReadOnly Property Values() As clsAlgo()
        Get
            ' Sized from Count, so an empty collection gives a zero-length array (bounds 0 To -1).
            ' The copy is a snapshot that later changes to the collection do not alter.
            Dim arrAlgos(0 To Dictionary.Count - 1) As clsAlgo

            Dictionary.Values.CopyTo(arrAlgos, 0)

            Return arrAlgos
        End Get
    End Property

    'Check whether the collection contains the algo ID
    Public ReadOnly Property Contains(ByVal iAlgoID As UShort) As Boolean
        Get
            Return (Dictionary.Contains(iAlgoID))
        End Get
    End Property

    ''' <summary>
    ''' A token stays known once any algo has listed it, because removal empties its list but keeps
    ''' the key.
    ''' </summary>
    Public ReadOnly Property HasAlgoForToken(ByVal iToken As UInteger) As Boolean
        Get
            Return m_htTokens.Contains(iToken)
        End Get
    End Property

    ''' <summary>
    ''' The IDs are copied into a new UShort array, so the caller cannot change the stored list; an
    ''' unknown token gives an empty array, never Nothing.
    ''' </summary>
    Public ReadOnly Property AlgoIDs(ByVal iToken As UInteger) As UShort()
        Get
            If m_htTokens.Contains(iToken) = True Then
                Dim objAlgoIDs As ArrayList = CType(m_htTokens.Item(iToken), ArrayList)

                Return CType(objAlgoIDs.ToArray(GetType(UShort)), UShort())
            Else
                Return New UShort() {}
            End If
        End Get
    End Property

    Public ReadOnly Property Paused(ByVal iAlgoID As UShort) As Boolean
        Get
            Return Item(iAlgoID).Paused
        End Get 'Paused
    End Property

    Public ReadOnly Property StratStopped(ByVal iAlgoID As UShort) As Boolean
        Get
            Return Item(iAlgoID).StratStopped
        End Get
    End Property

    ''' <summary>
    ''' Errors are logged and swallowed, so a caller cannot tell from this call whether the algo was
    ''' stored.
    ''' </summary>
    Public Sub Add(ByVal iAlgoID As UShort, ByVal objAlgo As clsAlgo)
        Try
            ' An overwrite moves the handlers and token entries from the earlier instance to the
            ' new one.
            If Me.Contains(iAlgoID) = False Then
                SyncLock Dictionary.SyncRoot
                    ' If another thread stored the same ID after the Contains check, this Add
                    ' throws and the Catch skips both the handler wiring and the token update.
                    Dictionary.Add(iAlgoID, objAlgo)

                    AddHandler objAlgo.PlaceBuyOrd, AddressOf PlaceBuyOrd
                    AddHandler objAlgo.PlaceSellOrd, AddressOf PlaceSellOrd
                    AddHandler objAlgo.ModifyOrder, AddressOf ModifyOrder
                    AddHandler objAlgo.CancelOrder, AddressOf CancelOrder
                    AddHandler objAlgo.UpdatedPL, AddressOf UpdatedPL
                    AddHandler objAlgo.WriteLog, AddressOf WriteAlgoLog
                End SyncLock
            Else
                ' Must run before the overwrite, because it reads the tokens of the instance still
                ' stored under this ID; afterwards it would read the new instance's tokens
                ' instead.
                RemoveFromTokenColl(iAlgoID)
                SyncLock Dictionary.SyncRoot
                    ' Handlers are detached from the old instance, reached through Item, before it
                    ' is replaced, so its later events no longer reach this collection.
                    RemoveHandler Item(iAlgoID).PlaceBuyOrd, AddressOf PlaceBuyOrd
                    RemoveHandler Item(iAlgoID).PlaceSellOrd, AddressOf PlaceSellOrd
                    RemoveHandler Item(iAlgoID).ModifyOrder, AddressOf ModifyOrder
                    RemoveHandler Item(iAlgoID).CancelOrder, AddressOf CancelOrder
                    RemoveHandler Item(iAlgoID).UpdatedPL, AddressOf UpdatedPL
                    RemoveHandler Item(iAlgoID).WriteLog, AddressOf WriteAlgoLog
                    'Overwrite with latest info
                    Item(iAlgoID) = objAlgo

                    AddHandler objAlgo.PlaceBuyOrd, AddressOf PlaceBuyOrd
                    AddHandler objAlgo.PlaceSellOrd, AddressOf PlaceSellOrd
                    AddHandler objAlgo.ModifyOrder, AddressOf ModifyOrder
                    AddHandler objAlgo.CancelOrder, AddressOf CancelOrder
                    AddHandler objAlgo.UpdatedPL, AddressOf UpdatedPL
                    AddHandler objAlgo.WriteLog, AddressOf WriteAlgoLog
                End SyncLock
            End If

            ' Runs on both insert and overwrite, adding this ID under every token the algo
            ' reports (an overwrite has taken it from the earlier instance's tokens first).
            UpdateTokenColl(iAlgoID)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Token entries are cleared first, while Item still returns this instance; an unknown ID does
    ''' nothing.
    ''' </summary>
    Public Sub Remove(ByVal iAlgoID As UShort)
        Try
            If Me.Contains(iAlgoID) = True Then
                RemoveFromTokenColl(iAlgoID)

                SyncLock Dictionary.SyncRoot
                    RemoveHandler Item(iAlgoID).PlaceBuyOrd, AddressOf PlaceBuyOrd
                    RemoveHandler Item(iAlgoID).PlaceSellOrd, AddressOf PlaceSellOrd
                    RemoveHandler Item(iAlgoID).ModifyOrder, AddressOf ModifyOrder
                    RemoveHandler Item(iAlgoID).CancelOrder, AddressOf CancelOrder
                    RemoveHandler Item(iAlgoID).UpdatedPL, AddressOf UpdatedPL

                    Dictionary.Remove(iAlgoID)
                End SyncLock
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the tokens of the instance now stored under the ID, so it runs only after the
    ''' dictionary holds it. Example: algo 7 with tokens {100, 200}, where 100 already maps to [3],
    ''' leaves 100 -&gt; [3, 7] and 200 -&gt; [7].
    ''' </summary>
    Private Sub UpdateTokenColl(ByVal iAlgoID As UShort)
        Try
            Dim arrTokens() As UInteger = Item(iAlgoID).Tokens

            For iCtr As Integer = 0 To arrTokens.Length - 1
                If m_htTokens.Contains(arrTokens(iCtr)) = True Then
                    SyncLock m_htTokens.SyncRoot
                        Dim objAlgoIDs As ArrayList = CType(m_htTokens.Item(arrTokens(iCtr)), ArrayList)

                        objAlgoIDs.Add(iAlgoID)

                        m_htTokens.Item(arrTokens(iCtr)) = objAlgoIDs
                    End SyncLock
                Else
                    SyncLock m_htTokens.SyncRoot
                        Dim objAlgoIDs As New ArrayList

                        objAlgoIDs.Add(iAlgoID)

                        m_htTokens.Add(arrTokens(iCtr), objAlgoIDs)
                    End SyncLock
                End If
            Next
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Removes the ID from each of the algo's token lists; tokens missing from the table are
    ''' skipped, and a list left empty keeps its key.
    ''' </summary>
    Private Sub RemoveFromTokenColl(ByVal iAlgoID As UShort)
        Try
            Dim arrTokens() As UInteger = Item(iAlgoID).Tokens

            For iCtr As Integer = 0 To arrTokens.Length - 1
                If m_htTokens.Contains(arrTokens(iCtr)) = True Then
                    SyncLock m_htTokens.SyncRoot
                        Dim objAlgoIDs As ArrayList = CType(m_htTokens.Item(arrTokens(iCtr)), ArrayList)

                        objAlgoIDs.Remove(iAlgoID)

                        m_htTokens.Item(arrTokens(iCtr)) = objAlgoIDs
                    End SyncLock
                End If
            Next
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Each order handler catches its own errors, so a failure while building or sending a request
    ''' does not propagate back into the algo that raised the event.
    ''' </summary>
    Private Sub PlaceBuyOrd(ByVal OrdPkt As xCharts.mdlCommon.TinyOrdPkt)
        Try
            PlaceOrder(OrdPkt, eRequestType.Place)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub PlaceSellOrd(ByVal OrdPkt As xCharts.mdlCommon.TinyOrdPkt)
        Try
            PlaceOrder(OrdPkt, eRequestType.Place)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub ModifyOrder(ByVal OrdPkt As xCharts.mdlCommon.TinyOrdPkt)
        Try
            PlaceOrder(OrdPkt, eRequestType.Modify)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    Private Sub CancelOrder(ByVal OrdPkt As xCharts.mdlCommon.TinyOrdPkt)
        Try
            PlaceOrder(OrdPkt, eRequestType.Cancel)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Updates are dropped while the running-algos form is absent or disposed; the Integer ID is
    ''' passed on unchanged.
    ''' </summary>
    Private Sub UpdatedPL(ByVal iAlgoID As Integer, ByVal sngPL As Single)
        Try
            If g_ofrmRAlgos IsNot Nothing AndAlso g_ofrmRAlgos.IsDisposed = False Then
                g_ofrmRAlgos.UpdatePL(iAlgoID, sngPL)
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Relays an algo's log line to whatever holds this collection WithEvents; an exception from
    ''' those handlers is logged here instead of reaching the algo.
    ''' </summary>
    Private Sub WriteAlgoLog(ByVal iAlgoID As UShort, ByVal sLog As String)
        Try
            RaiseEvent WriteLog(iAlgoID, sLog)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The broker and exchange order IDs and times are copied only for Modify and Cancel, so a
    ''' Place request leaves them unset.
    ''' </summary>
    Private Sub PlaceOrder(ByVal OrdPkt As xCharts.mdlCommon.TinyOrdPkt, ByVal ReqTyp As GalneVex.Custom.eRequestType)
        Try
            Dim objReq As New OrderRequest

            objReq.StratID = CUShort(OrdPkt.StratID)
            objReq.ReqType = ReqTyp
            If ReqTyp = GalneVex.Custom.eRequestType.Modify OrElse ReqTyp = GalneVex.Custom.eRequestType.Cancel Then
                objReq.OldBrokerOrderID = OrdPkt.BrokerOrdID
                objReq.ExchOrderID = CULng(OrdPkt.ExchOrdID)
                objReq._ExchOrderTime = OrdPkt.ExchTime
                objReq._LastModifiedTime = OrdPkt.ExchTime
            End If

            ' The segment decides which instrument fields are filled below; a segment that is
            ' neither cash segment nor NSEFO gets none of them.
            objReq.Segment = g_objScripMaster.GetSegment(OrdPkt.Token)
            objReq.OrderType = OrdPkt.OrdTyp
            objReq.ProdType = eProdType.Delivery
            objReq.Token = OrdPkt.Token
            If objReq.Segment = ExchSegment.BSECash OrElse objReq.Segment = ExchSegment.NSECash Then
                objReq.Symbol = g_objScripMaster.GetSymbol(OrdPkt.Token, "L")
                objReq.Series = g_objScripMaster.GetSeries(OrdPkt.Token)
                ' Cash orders disclose the whole order quantity, while the NSEFO branch sets the
                ' disclosed quantity to 0.
                objReq.DiscQty = OrdPkt.OrdQty
            ElseIf objReq.Segment = ExchSegment.NSEFO Then
                Dim strSym As String = g_objScripMaster.GetSymbol(OrdPkt.Token, "L")

                ' The underlying is the text before the first space of the scrip master symbol; a
                ' symbol "XYZ FUT" gives Symbol "XYZ", while ScripName and SecID keep "XYZ FUT".
                objReq.Symbol = strSym.Substring(0, strSym.IndexOf(" "))
                objReq.ScripName = strSym
                objReq.SecID = strSym
                objReq.InstType = CType(g_objScripMaster.GetValue(OrdPkt.Token, "InstType"), eInstType)
                objReq.UnderlyingType = eUnderlyingType.Customgroup
                objReq._ExpiryDate = CInt(g_objScripMaster.GetValue(OrdPkt.Token, "Expiry"))
                objReq.StrikePrice = CSng(g_objScripMaster.GetValue(OrdPkt.Token, "StrikePrice"))
                ' A zero strike is sent as -0.01; any other strike goes as read.
                If objReq.StrikePrice = 0.0F Then
                    objReq.StrikePrice = -0.01F
                End If
                objReq.DiscQty = 0
            End If
            objReq.Qty = OrdPkt.OrdQty
            ' A limit of zero or below marks a market order: the price sent is clamped to 0 and
            ' AtMarket is set, so -1 gives LimitPrice 0 and AtMarket True. Any positive trigger
            ' sets StopLoss.
            objReq.LimitPrice = Math.Max(OrdPkt.LimitPrice, 0.0F)
            objReq.TriggerPrice = OrdPkt.TrigPrice
            objReq.AtMarket = OrdPkt.LimitPrice <= 0.0F
            objReq.StopLoss = OrdPkt.TrigPrice > 0.0F
            objReq.IOC = OrdPkt.IOC
            objReq.ProdType = eProdType.Delivery
            objReq.AfterHours = False
            objReq.ClientCode = gblVar.ClientCode
            objReq.OrderRequesterCode = gblVar.UserID
            objReq.ProCli = eProCli.Client
            objReq.LocalOrderTime = GetDate()
            objReq.TrdQty = 0
            ' A new request starts with nothing traded and the whole order quantity pending.
            objReq.PendQty = OrdPkt.OrdQty
            objReq.MarketLot = g_objScripMaster.GetMarketLot(OrdPkt.Token)
            ' The NNF value is looked up in the per-segment user info by the segment's numeric
            ' value.
            objReq.NNFField = Conv2Lng(gblVar.UserInfo(CInt(objReq.Segment)).UserInfo)

            ' The strategy learns the LocalOrderID ReqPlaceOrd takes before the request goes
            ' out (another strategy may place at the same moment). It is skipped if the
            ' strategy has left the collection.
            ReqPlaceOrd(objReq, Sub(iLOI As Integer)
                                    If Me.Contains(CUShort(OrdPkt.StratID)) = True Then
                                        ' The packet's token and leg go back with the ID so the
                                        ' algo can attach it to the order this packet came from.
                                        Item(CUShort(OrdPkt.StratID)).UpdLocalOrderID(OrdPkt.Token, OrdPkt.Leg, iLOI)
                                    End If
                                End Sub)
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Loops over the Values snapshot, so changes to the collection during StopStrat do not disturb
    ''' the loop; an exception from one algo ends the loop, and the remaining algos are not stopped.
    ''' </summary>
    Public Sub StopAllStrat()
        Try
            Dim arrAlgos() As clsAlgo = Values

            For iCtr As Integer = 0 To arrAlgos.Length - 1
                arrAlgos(iCtr).StopStrat()
            Next
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

End Class 'clsRunningAlgos

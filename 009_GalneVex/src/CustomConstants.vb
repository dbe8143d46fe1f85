Imports System.Runtime.InteropServices

Partial Public Module Custom

    ''' <summary>
    ''' Widths of the text fields that Custom.TrdModfDelvMargin.vb sizes by name. Each equals the
    ''' literal width the same field has in the structures that spell it out (TradeRequest's
    ''' properties in Custom.RMSTransfer.vb pad ClientCode to 10, Symbol to 10, Status to 20 and Msg
    ''' to 100; DelvLoc is 30 wide in Custom.ContractsExposure.vb and mdlPMStructures.vb). Changing
    ''' one changes every record that uses it.
    ''' </summary>
    Public Const cMaxClientCodeLen As Integer = 10
    Public Const cMaxSymLen As Integer = 10
    Public Const cMaxStatusLen As Integer = 20
    Public Const cMaxMsgLen As Integer = 100
    Public Const cMaxDelvLocLen As Integer = 30

    ''' <summary>
    ''' SecStatus.SecTrdgStatus: the security's trading status, numbered as FIX tag 326.
    ''' </summary>
    Public Enum eSecurityTradingStatus As Short
        OpeningDelay = 1
        TradingHalt = 2
        [Resume] = 3
        NoOpenNoResume = 4
        ReadyToTrade = 17
        NotAvailableForTrading = 18
        NotTradedOnThisMarket = 19
        UnknownOrInvalid = 20
        PreOpen = 21
        OpeningRotation = 22
        FastMarket = 23
        PreCross = 24
        Cross = 25
        PostClose = 26
    End Enum

    ''' <summary>
    ''' SecStatus.SecTrdgEvent: the event that changed the status, numbered as FIX tag 1174.
    ''' </summary>
    Public Enum eSecurityTradingEvent As Short
        None = 0
        AuctionExtended = 1
        TradingResumes = 2
        ChangeOfTradingSession = 3
        ChangeOfTradingSubsession = 4
        ChangeOfSecurityTradingStatus = 5
        ChangeOfBookType = 6
        ChangeOfMarketDepth = 7
        CorporateAction = 8
    End Enum

End Module

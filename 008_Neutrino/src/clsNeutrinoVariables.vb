''' <summary>
''' Row numbers of the online-product table in GlobalVars (gblVar(row, segment)). Rows 0 and 1
''' are mdlCommon1.Mode.Market and Mode.Trade; each product row below is online on a segment when
''' that segment may be viewed.
''' </summary>
Public NotInheritable Class clsNeutrinoVariables

    Public Const ONLINE_CASH_INDEX As Integer = 2
    Public Const ONLINE_EQUITY_INDEX As Integer = 3
    Public Const ONLINE_NSEEQUITY_INDEX As Integer = 4
    Public Const ONLINE_BSEEQUITY_INDEX As Integer = 5
    Public Const ONLINE_NSEFUTURES_INDEX As Integer = 6
    Public Const ONLINE_NSEOPTIONS_INDEX As Integer = 7
    Public Const ONLINE_OPITONS_INDEX As Integer = 8
    Public Const ONLINE_IMPCURR_INDEX As Integer = 9
    Public Const ONLINE_BLNCURRENCY_INDEX As Integer = 10
    Public Const ONLINE_CAPFLOORCOLLAR_INDEX As Integer = 11
    Public Const ONLINE_METAL_INDEX As Integer = 12
    Public Const ONLINE_UCOMMODITY_INDEX As Integer = 13
    Public Const ONLINE_PROGLG_INDEX As Integer = 14
    Public Const ONLINE_CBT_INDEX As Integer = 15
    Public Const ONLINE_CME_INDEX As Integer = 16
    Public Const ONLINE_PM_INDEX As Integer = 17
    Public Const ONLINE_CMB_INDEX As Integer = 18
    Public Const ONLINE_NYBOT_INDEX As Integer = 19
    Public Const ONLINE_LIFFEC_INDEX As Integer = 20
    Public Const ONLINE_LIFFE_INDEX As Integer = 21
    Public Const ONLINE_SGX_INDEX As Integer = 22
    Public Const ONLINE_SAFEX_INDEX As Integer = 23
    Public Const ONLINE_NSEIX_INDEX As Integer = 24
    Public Const ONLINE_MCXSX_INDEX As Integer = 25
    Public Const ONLINE_BLNInTRNLIP_INDEX As Integer = 26
    Public Const ONLINE_MAX_INDEX As Integer = 26

End Class

Imports System.Runtime.InteropServices

Partial Public Module mdlBCStructures

    ''' <summary>
    ''' BSE trading session as the broadcast sends it. Two bytes wide, as TradingSession is Short in
    ''' MARKET_PICTUREDETAIL and ALLINDICES. The session numbers are the exchange's; a number with
    ''' no member prints as the number.
    ''' </summary>
    Public Enum eSession As Short
        Unknown = -1
    End Enum

    ''' <summary>
    ''' RRMNotifDet.RRMEvent. Two bytes wide: with ErrorCode, Retention and Filler2 it fills the 8
    ''' bytes between Filler1 and OrderID, so the record is 160 bytes.
    ''' </summary>
    Public Enum eRRMEvent As Short
        Unknown = -1
    End Enum

    ''' <summary>
    ''' CancOrdDet.Reason. Four bytes wide like the Int32 fields around it, so OrderID starts at 32
    ''' and the record is 64 bytes.
    ''' </summary>
    Public Enum eCancUMSReason As Integer
        Unknown = -1
    End Enum

    ''' <summary>
    ''' INDICESDETAILS.IndexCode. Four bytes wide, as IndexCode is Integer in the 32-byte
    ''' SENSEXDET record that has the same fields.
    ''' </summary>
    Public Enum eBSEIndices As Integer
        Unknown = -1
    End Enum

    ''' <summary>
    ''' One entry of MEMBER_REACTIVATION's trader list: the trader's ID, an Integer as TraderId is
    ''' in the other BSE records.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, Pack:=2)> Public Structure TRADERDETAILS
        Public TraderId As Integer
    End Structure

End Module

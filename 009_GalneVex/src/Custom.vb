' Converts between the program's enums (exchange segment, order side, request type, instrument
' type, index) and the short letter codes, display names and value/description lists that the rest
' of the program passes around, and holds the text templates for price alerts. A segment travels
' as an exchange letter plus a type letter. GetExch and GetExchType split a segment into that
' pair, the two-argument GetSegment joins it back, and the one-string GetSegment and
' GetSegmentName are built on that join. The string-to-enum parsers look only at the first letter
' after upper-casing. Every function catches its own exceptions, logs them with ErrorLog and
' returns an empty string, an empty array, None or the enum's zero value instead of throwing.
Imports ClassLibrary
Imports ClassLibrary.mdlCommon
Imports System.Reflection

Public Module Custom

#Region "Alerts"
    ''' <summary>
    ''' Alert message templates in which each &lt;n&gt; marks a slot for a number; the no-buyers and
    ''' no-sellers texts have two slots, the second one after Rs.
    ''' </summary>
    Public Const g_cGapUP As String = "Opened with a Gap Up of <n>%"
    Public Const g_cGapDN As String = "Opened with a Gap Down of <n>%"
    Public Const g_cFilledGapUp As String = "Filled Gap Up of <n>%"
    Public Const g_cFilledGapDn As String = "Filled Gap Down of <n>%"

    Public Const g_cHi52Wk As String = "At 52 week High"
    Public Const g_cLo52Wk As String = "At 52 week Low"

    Public Const g_cDayHi As String = "At High of Day"
    Public Const g_cDayLo As String = "At Low of Day"

    Public Const g_cBrkHi As String = "Breaking Previous Day's High of Rs<n>"
    Public Const g_cBrkLo As String = "Breaking Previous Day's Low of Rs<n>"

    Public Const g_cVolCross As String = "Vol Crossing Prev Day's Vol of <n>"

    Public Const g_cVWAPCrossAbv As String = "Crossing above VWAP of Rs<n>"
    Public Const g_cVWAPCrossBlw As String = "Crossing below VWAP of Rs<n>"

    Public Const g_cBrkR1 As String = "Breaking 1st Resistance of Rs<n>"
    Public Const g_cBrkR2 As String = "Breaking 2nd Resistance of Rs<n>"
    Public Const g_cBrkR3 As String = "Breaking 3rd Resistance of Rs<n>"

    Public Const g_cBrkS1 As String = "Breaking 1st Support of Rs<n>"
    Public Const g_cBrkS2 As String = "Breaking 2nd Support of Rs<n>"
    Public Const g_cBrkS3 As String = "Breaking 3rd Support of Rs<n>"

    Public Const g_cPvtCrossAbv As String = "Crossing above Pivot of Rs<n>"
    Public Const g_cPvtCrossBlw As String = "Crossing below Pivot of Rs<n>"

    Public Const g_cOIInc As String = "Inc in Open Int by <n>%"
    Public Const g_cOIDec As String = "Dec in Open Int by <n>%"

    Public Const g_cNoBuyers As String = "No Buyers. BestAsk <n> @ Rs<n>"
    Public Const g_cNoSellers As String = "No Sellers. BestBid <n> @ Rs<n>"

    Public Const g_cLargeBid As String = "Large Bid Qty of <n>"
    Public Const g_cLargeAsk As String = "Large Ask Qty of <n>"
    Public Const g_cLargeTrd As String = "Large Trade Qty of <n>"

#End Region


#Region "Public enums"

    ''' <summary>
    ''' Returns Exchange in Neutrino format given a ExchSegmnet Enum
    ''' </summary>
    ''' <param name="Segment">ExchSegmnet</param>
    ''' <returns>Exchange</returns>
    Public Function GetExch(ByVal Segment As ExchSegment) As String
        Try
            ' The segments are grouped by exchange letter, and GetExchType gives the second
            ' letter; for example NCDEXComm gives "N" here and "M" there, and the two-argument
            ' GetSegment maps "N","M" back to NCDEXComm.
            If Segment = ExchSegment.NSECash OrElse Segment = ExchSegment.NSEFO OrElse Segment = ExchSegment.NSECurr OrElse Segment = ExchSegment.NCDEXComm OrElse Segment = ExchSegment.NSEL Then
                Return "N"
            ElseIf Segment = ExchSegment.BSECash OrElse Segment = ExchSegment.BSEFO OrElse Segment = ExchSegment.BSECurr Then
                Return "B"
            ElseIf Segment = ExchSegment.ICEXComm Then
                Return "I"
            ElseIf Segment = ExchSegment.MCXComm OrElse Segment = ExchSegment.MCXCurr OrElse Segment = ExchSegment.MCXSXCASH OrElse Segment = ExchSegment.MCXSXFNO Then
                Return "M"
            ElseIf Segment = ExchSegment.ACEComm Then
                Return "A"
            ElseIf Segment = ExchSegment.UCXComm Then
                Return "U"
            ElseIf Segment = ExchSegment.IPSTA Then
                Return "P"
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        ' Segments with no branch, such as None, NCME and UCE, reach this line and get an empty
        ' string, so they cannot round-trip through the letter codes.
        Return String.Empty
    End Function

    ''' <summary>
    ''' Returns Exch Type in Neutrino format given a ExchSegmnet Enum
    ''' </summary>
    ''' <param name="Segment">ExchSegmnet</param>
    ''' <returns>Exch Type</returns>
    Public Function GetExchType(ByVal Segment As ExchSegment) As String
        Try
            ' The type letter is C for cash, D for derivatives, U for currency, M for
            ' commodity-style segments (IPSTA included) and S for NSEL, mirroring the pairs tested
            ' in the two-argument GetSegment.
            If Segment = ExchSegment.NSECash OrElse Segment = ExchSegment.BSECash OrElse Segment = ExchSegment.MCXSXCASH Then
                Return "C"
            ElseIf Segment = ExchSegment.NSEFO OrElse Segment = ExchSegment.BSEFO OrElse Segment = ExchSegment.MCXSXFNO Then
                Return "D"
            ElseIf Segment = ExchSegment.NSECurr OrElse Segment = ExchSegment.MCXCurr OrElse Segment = ExchSegment.BSECurr Then
                Return "U"
            ElseIf Segment = ExchSegment.MCXComm OrElse Segment = ExchSegment.NCDEXComm OrElse Segment = ExchSegment.ICEXComm OrElse Segment = ExchSegment.ACEComm OrElse Segment = ExchSegment.UCXComm OrElse Segment = ExchSegment.IPSTA Then
                Return "M"
            ElseIf Segment = ExchSegment.NSEL Then
                Return "S"
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        ' Unlisted segments such as None, NCME and UCE give an empty string, matching GetExch.
        Return String.Empty
    End Function

    ''' <summary>
    ''' Returns a List of all available ExchSegments
    ''' </summary>
    ''' <returns>List</returns>
    Public Function GetAllSegments() As Object()

        Try
            ' The array order matters because GetSegment(ExchSegment) indexes into it by the
            ' segment's numeric value, so each entry must sit at the position equal to its enum
            ' value; a new segment has to be added at its matching position.
            Return New Object() {New clsValDescPair(ExchSegment.NSECash, "NSE Cash"), New clsValDescPair(ExchSegment.BSECash, "BSE Cash"), New clsValDescPair(ExchSegment.NSEFO, "NSE Derivatives"), New clsValDescPair(ExchSegment.NSECurr, "NSE Currency"), _
            New clsValDescPair(ExchSegment.MCXComm, "MCX Commodities"), New clsValDescPair(ExchSegment.MCXCurr, "MCX Currency"), New clsValDescPair(ExchSegment.NCDEXComm, "NCDEX Commodities"), New clsValDescPair(ExchSegment.ICEXComm, "ICEX Commodities"), _
            New clsValDescPair(ExchSegment.BSEFO, "BSE Derivatives"), New clsValDescPair(ExchSegment.ACEComm, "ACE Commodities"), New clsValDescPair(ExchSegment.NSEL, "NSEL"), New clsValDescPair(ExchSegment.NCME, "NCME"), New clsValDescPair(ExchSegment.UCE, "UCE"), New clsValDescPair(ExchSegment.UCXComm, "UCX Commodities"), _
            New clsValDescPair(ExchSegment.MCXSXCASH, "MCX SX CASH"), New clsValDescPair(ExchSegment.MCXSXFNO, "MCX SX FNO"), New clsValDescPair(ExchSegment.BSECurr, "BSE Currency"), New clsValDescPair(ExchSegment.IPSTA, "IPSTA")}

        Catch ex As Exception
            ErrorLog(ex)
            ' On failure the caller gets an empty array, so callers that index into the result
            ' must be ready for a length of zero.
            Return New String() {}
        End Try

    End Function

    ''' <summary>
    ''' Returns ExchSegmnet given the exchange and exchType
    ''' </summary>
    ''' <param name="sExch">Exchange</param>
    ''' <param name="sExchType">ExchType</param>
    ''' <returns>Enum: ExchSegmnet</returns>
    Public Function GetSegment(ByVal sExch As String, ByVal sExchType As String) As ExchSegment
        Try
            ' Each branch needs both letters to match exactly, with case mattering, so "n","c"
            ' falls through to None; one exchange letter can name several segments, for example
            ' "M" with C, D, U or M gives four different segments.
            If sExch = "N" And sExchType = "C" Then
                Return ExchSegment.NSECash
            ElseIf sExch = "B" And sExchType = "C" Then
                Return ExchSegment.BSECash
            ElseIf sExch = "B" And sExchType = "D" Then
                Return ExchSegment.BSEFO
            ElseIf sExch = "B" And sExchType = "U" Then
                Return ExchSegment.BSECurr
            ElseIf sExch = "N" And sExchType = "D" Then
                Return ExchSegment.NSEFO
            ElseIf sExch = "N" And sExchType = "U" Then
                Return ExchSegment.NSECurr
            ElseIf sExch = "I" And sExchType = "M" Then
                Return ExchSegment.ICEXComm
            ElseIf sExch = "M" And sExchType = "M" Then
                Return ExchSegment.MCXComm
            ElseIf sExch = "N" And sExchType = "M" Then
                Return ExchSegment.NCDEXComm
            ElseIf sExch = "M" And sExchType = "U" Then
                Return ExchSegment.MCXCurr
            ElseIf sExch = "A" And sExchType = "M" Then
                Return ExchSegment.ACEComm
            ElseIf sExch = "N" And sExchType = "S" Then
                Return ExchSegment.NSEL
            ElseIf sExch = "U" And sExchType = "M" Then
                Return ExchSegment.UCXComm
            ElseIf sExch = "M" And sExchType = "C" Then
                Return ExchSegment.MCXSXCASH
            ElseIf sExch = "M" And sExchType = "D" Then
                Return ExchSegment.MCXSXFNO
            ElseIf sExch = "P" And sExchType = "M" Then
                Return ExchSegment.IPSTA
            End If
        Catch ex As Exception
            ErrorLog(ex)
            Return ExchSegment.None
        End Try
        ' Any unknown pair, including empty strings, ends here as None rather than raising an
        ' error.
        Return ExchSegment.None

    End Function

    ''' <summary>
    ''' Returns ExchSegmnet given the sSegStr
    ''' </summary>
    ''' <param name="sSegStr">Segment (2 Chars)</param>
    ''' <returns>ExchSegmnet</returns>
    Public Function GetSegment(ByVal sSegStr As String) As ExchSegment
        Try

            ' A two-character code is split into exchange letter and type letter, so "BD" becomes
            ' "B","D" and returns BSEFO; a null argument throws on Length, which is logged and
            ' gives None.
            If sSegStr.Length = 2 Then
                Dim sExch As String = sSegStr.Substring(0, 1)
                Dim sExchType As String = sSegStr.Substring(1, 1)
                Return GetSegment(sExch, sExchType)

            ElseIf sSegStr = "MCX" Then
                Return ExchSegment.MCXComm
            ElseIf sSegStr = "NCDEX" Then
                Return ExchSegment.NCDEXComm
            ElseIf sSegStr = "NSEFO" Then
                Return ExchSegment.NSEFO
            ElseIf sSegStr = "NSECash" Then
                Return ExchSegment.NSECash
            ElseIf sSegStr = "BSECash" Then
                Return ExchSegment.BSECash
            End If
        Catch ex As Exception
            ErrorLog(ex)
            Return ExchSegment.None
        End Try
        ' Strings of other lengths that match none of the names return None.
        Return ExchSegment.None

    End Function

    ''' <summary>
    ''' Returns Segment Name given Exch, exchType & Segment Format
    ''' </summary>
    ''' <param name="sExch">Exchange</param>
    ''' <param name="sExchType">ExchType</param>
    ''' <param name="SegFormat">SegFormat</param>
    ''' <returns>Segment Name</returns>
    Public Function GetSegmentName(ByVal sExch As String, ByVal sExchType As String, ByVal SegFormat As String) As String
        Try
            'SegFormat: L="Long" other is Short Format
            Dim Seg As ExchSegment = GetSegment(sExch, sExchType)
            ' Only an exact "L" selects the long form, which is the enum member name from ToString
            ' (for example "BSEFO"); an unrecognised pair gives "None".
            If SegFormat = "L" Then
                If Seg = ExchSegment.MCXComm Then
                    Return "MCX"
                ElseIf Seg = ExchSegment.NCDEXComm Then
                    Return "NCDEX"
                Else
                    Return Seg.ToString
                End If
            Else
                ' The short form just joins the two letters as given, without checking that they
                ' form a known segment, so "Z","Q" returns "ZQ".
                Return sExch & sExchType
            End If
        Catch ex As Exception
            ErrorLog(ex)
            ' On error the text "None" is returned rather than an empty string, unlike most other
            ' name lookups here.
            Return ExchSegment.None.ToString
        End Try
    End Function

    ''' <summary>
    ''' Returns Segment Name given the Exchange Segment
    ''' </summary>
    ''' <param name="Segment">ExchSegmnet</param>
    ''' <returns>Segment Name</returns>
    Public Function GetSegment(ByVal Segment As ExchSegment) As String
        Dim sSeg As String = String.Empty
        Try
            Dim aAllSeg As Object() = GetAllSegments()
            ' The enum's numeric value is used as the array index, so it depends on the order of
            ' GetAllSegments; an out-of-range value throws, is logged, and leaves sSeg empty.
            sSeg = DirectCast(aAllSeg(Segment), clsValDescPair).Description
        Catch ex As Exception
            ErrorLog(ex)
        End Try
        Return sSeg
    End Function

    ''' <summary>
    ''' Returns Seg Name given the seg Index (0-16)
    ''' </summary>
    ''' <param name="iSeg">Integer: Seg Index (0-16)</param>
    ''' <param name="SegFormat">SegFormat</param>
    ''' <returns>Seg Name</returns>
    Public Function GetSegmentName(ByVal iSeg As Integer, Optional ByVal SegFormat As String = "") As String
        Try
            ' This array has 17 names, indices 0 to 16, in the same order as GetAllSegments but
            ' without IPSTA and with hyphenated MCX-SX names; an index outside that range throws
            ' and gives an empty string.
            Dim aSeg As String() = New String() {"NSECash", "BSECash", "NSEFO", "NSECurr", "MCXComm", "MCXCurr", "NCDEXComm", "ICEXComm", "BSEFO", "ACEComm", "NSEL", "NCME", "UCE", "UCXComm", "MCX-SX-CASH", "MCX-SX-FNO", "BSECurr"}
            'SegFormat: L="Long" other is Short Format
            If SegFormat <> "" Then
                If aSeg(iSeg) = "MCXComm" Then
                    Return "MCX"
                ElseIf aSeg(iSeg) = "NCDEXComm" Then
                    Return "NCDEX"
                End If
            End If
            ' Every other index returns the array entry unchanged, whatever the format.
            Return aSeg(iSeg)
        Catch ex As Exception
            ErrorLog(ex)
            Return String.Empty
        End Try
    End Function

#End Region

#Region " Order Request - OrderType : Buy / Sell "

    ''' <summary>
    ''' Returns the OrderType as string: "BUY" / "SELL" / "XHOLDING"
    ''' </summary>
    ''' <param name="OrderType">eOrderType</param>
    ''' <returns>String: "BUY" / "SELL" / "XHOLDING"</returns>
    Public Function GetOrderType(ByVal OrderType As eOrderType) As String
        Try
            ' An unlisted value falls through to an empty string.
            If OrderType = eOrderType.Buy Then
                Return "BUY"
            ElseIf OrderType = eOrderType.Sell Then
                Return "SELL"
            ElseIf OrderType = eOrderType.X Then
                Return "XHOLDING"
            End If
            Return String.Empty
        Catch ex As Exception
            ErrorLog(ex)
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Returns the OrderType As MetaStock Numeric Value
    ''' </summary>
    ''' <param name="OrderType">eOrderType</param>
    ''' <returns>Integer: 0 / 1 / 2</returns>
    Public Function GetOrderTypeMM(ByVal OrderType As eOrderType) As Short
        Try
            ' eOrderType.X and any other value map to 0, the same as an unknown side.
            If OrderType = eOrderType.Buy Then
                Return 1
            ElseIf OrderType = eOrderType.Sell Then
                Return 2
            End If
            Return 0
        Catch ex As Exception
            ErrorLog(ex)
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Returns OrderType enum given the side as string
    ''' </summary>
    ''' <param name="sOrderType">OrderType as string</param>
    ''' <returns>eOrderType</returns>
    Public Function GetOrderType(ByVal sOrderType As String) As eOrderType
        Try
            ' Only the first letter counts after upper-casing, so "buy", "B" and "Bid" all give
            ' Buy; null input throws and is logged, and when nothing matches the function ends
            ' without a Return, so VB gives back the enum's zero value.
            sOrderType = sOrderType.ToUpper
            If sOrderType.StartsWith("B") Then
                Return eOrderType.Buy
            ElseIf sOrderType.StartsWith("S") Then
                Return eOrderType.Sell
            ElseIf sOrderType.StartsWith("X") Then
                Return eOrderType.X
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

#End Region

#Region "Request"

    ''' <summary>
    ''' Returns the Request Type as string
    ''' </summary>
    ''' <param name="ReqType">eRequestType</param>
    ''' <returns>String: Request As String</returns>
    Public Function GetRequestType(ByVal ReqType As eRequestType) As String
        Try
            If ReqType = eRequestType.Place Then
                Return "Place"
            ElseIf ReqType = eRequestType.Modify Then
                Return "Modify"
            ElseIf ReqType = eRequestType.Cancel Then
                Return "Cancel"
            End If
        Catch ex As Exception
            ErrorLog(ex)
            Return String.Empty
        End Try
        Return String.Empty
    End Function

    ''' <summary>
    ''' Returns Request Type given a string
    ''' </summary>
    ''' <param name="sReqType">Request As String</param>
    ''' <returns>ReqType</returns>
    Public Function GetRequestType(ByVal sReqType As String) As eRequestType
        Try
            ' As with the side parser, the first letter decides ("p", "Place", "PL" all give
            ' Place), and an unmatched or null input returns the enum's zero value.
            sReqType = sReqType.ToUpper
            If sReqType.StartsWith("P") Then
                Return eRequestType.Place
            ElseIf sReqType.StartsWith("M") Then
                Return eRequestType.Modify
            ElseIf sReqType.StartsWith("C") Then
                Return eRequestType.Cancel
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

#End Region

#Region "InstType"

    ''' <summary>
    ''' Returns InstType Given String: "-All", "Futures", "Calls", "Puts" or "Spread"
    ''' </summary>
    ''' <param name="sInstType">sInstType: "-All", "Futures", "Calls", "Puts" or "Spread"</param>
    ''' <returns>eInstType</returns>
    Public Function GetInstType(ByVal sInstType As String) As eInstType
        Try
            ' The input is upper-cased first, so the prefix tests are written in upper case and
            ' any casing of the input matches.
            sInstType = sInstType.ToUpper
            ' All is chosen by a leading "A" or "--A"; a leading "X" is grouped with "F" as
            ' Futures. An unmatched input returns the enum's zero value.
            If sInstType.StartsWith("A") OrElse sInstType.StartsWith("--A") Then
                Return eInstType.All
            ElseIf sInstType.StartsWith("F") OrElse sInstType.StartsWith("X") Then
                Return eInstType.Futures
            ElseIf sInstType.StartsWith("C") Then
                Return eInstType.Calls
            ElseIf sInstType.StartsWith("P") Then
                Return eInstType.Puts
            ElseIf sInstType.StartsWith("S") Then
                Return eInstType.Spread
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

#End Region

#Region " Indices "

    ''' <summary>
    ''' Returns the Index Code (eIndexCode) of given Indexname
    ''' </summary>
    ''' <param name="sIndexName">Index name</param>
    ''' <returns>eIndexCode</returns>
    Public Function GetIndexCode(ByVal sIndexName As String) As eIndices
        Try
            Dim sEnumNames As String() = System.Enum.GetNames(GetType(eIndices))
            ' The name is normalised by removing spaces, ampersands and hyphens and upper-casing,
            ' so "Ab & C-d" becomes "ABCD", and the lookup is then an exact match against the enum
            ' member names.
            sIndexName = sIndexName.Replace(" ", "").Replace("&", "").Replace("-", "").ToUpper
            ' Array.IndexOf gives the name's position among the enum names, or -1 when none
            ' matches; that position, not the enum value, is what is carried in eIndex.
            Dim eIndex As eIndices = CType(Array.IndexOf(sEnumNames, sIndexName), eIndices)
            ' Enum.GetNames and Enum.GetValues list members in the same order, so the position
            ' found among the names picks the matching value here.
            If eIndex >= 0 Then
                Dim aAllIndex As eIndices() = DirectCast(System.Enum.GetValues(GetType(eIndices)), eIndices())
                Return aAllIndex(eIndex)
            Else
                Return eIndices.Unknown
            End If
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns the Indices List in that Segment
    ''' </summary>
    ''' <param name="Segment">Exchange Segment</param>
    ''' <returns>eIndices[]</returns>
    Public Function GetIndices(ByVal Segment As ExchSegment) As eIndices()
        Try
            Dim aAllIndex As eIndices() = DirectCast(System.Enum.GetValues(GetType(eIndices)), eIndices())
            ' The index enum values are grouped in numeric bands per exchange: 0 to 99, 100 to
            ' 199, 300 to 399 and 400 to 499, each band's upper bound being exclusive. New index
            ' members must fall in their exchange's band to be returned.
            Select Case Segment
                Case ExchSegment.NSECash, ExchSegment.NSEFO
                    Return SplitIndexArray(aAllIndex, 0, 100)
                Case ExchSegment.BSECash, ExchSegment.BSEFO
                    Return SplitIndexArray(aAllIndex, 100, 200)
                Case ExchSegment.MCXComm, ExchSegment.MCXCurr
                    Return SplitIndexArray(aAllIndex, 300, 400)
                Case ExchSegment.NCDEXComm
                    Return SplitIndexArray(aAllIndex, 400, 500)
                ' None returns every index value, including any outside the bands.
                Case ExchSegment.None
                    Return aAllIndex
            End Select
        Catch ex As Exception
            ErrorLog(ex)
            Return New eIndices() {}
        End Try

        ' Segments with no case, such as currency or the other commodity segments, get an empty
        ' array.
        Return New eIndices() {}
    End Function

    ''' <summary>
    ''' Split the aAll by range and return array
    ''' </summary>
    ''' <param name="aAll">eIndices[]</param>
    ''' <param name="iBetween1">Enum Between No. 1: Start</param>
    ''' <param name="iBetween2">Enum Between No. 2: End</param>
    ''' <returns>Array</returns>
    Private Function SplitIndexArray(ByVal aAll As eIndices(), ByVal iBetween1 As Integer, ByVal iBetween2 As Integer) As eIndices()
        Dim aFound As eIndices(), iPos1 As Integer, iPos2 As Integer
        Try
            ' iPos1 counts values below the band and so becomes the start offset of the band,
            ' while iPos2 counts values inside it. This relies on aAll being in ascending order,
            ' as Enum.GetValues returns it, which lets the loop stop at the first value at or
            ' above the upper bound.
            iPos1 = 0 : iPos2 = 0
            For i = 0 To aAll.Length - 1
                If aAll(i) < iBetween1 Then
                    iPos1 += 1 'Received current pos
                ElseIf aAll(i) < iBetween2 Then
                    iPos2 += 1 'Received offset
                Else : Exit For
                End If
            Next
            ' For example, values 0,1,2,100,101,300 with band 100 to 200 give iPos1 = 3 and iPos2
            ' = 2, so indices 3 and 4 are copied. With no values in the band iPos2 is 0, the array
            ' is sized -1 (empty) and nothing is copied.
            aFound = New eIndices(iPos2 - 1) {}
            Array.Copy(aAll, iPos1, aFound, 0, iPos2)
            Return aFound
        Catch ex As Exception
            ErrorLog(ex)
            Return New eIndices() {}
        End Try
    End Function

#End Region

#Region "ProCli"

    ''' <summary>
    ''' Returns the ProCli Description Pair
    ''' </summary>
    ''' <returns>clsValDescPair()</returns>
    ''' <remarks></remarks>
    Public Function GetProCli() As clsValDescPair()
        Try
            ' Each pair's description is the enum member's own name, so renaming a member changes
            ' the displayed text.
            Return New clsValDescPair() { _
             New clsValDescPair(eProCli.Client, eProCli.Client.ToString), _
             New clsValDescPair(eProCli.Pro, eProCli.Pro.ToString) _
            }
        Catch ex As Exception
            ErrorLog(ex)
            Return New clsValDescPair() {}
        End Try
    End Function

#End Region

#Region "Time In Force"

    ''' <summary>
    ''' Returns all the Time in Force from Custom Namespace
    ''' </summary>
    ''' <param name="Seg">Exchange Segment</param>
    ''' <returns>clsValDescPair()</returns>
    ''' <remarks></remarks>
    Public Function GetAllTIF(ByVal Seg As ExchSegment) As clsValDescPair()
        Try
            ' The MCXComm segment offers only Day and IOC; every other segment, including None,
            ' gets all four choices, with Day first.
            If Seg = ExchSegment.MCXComm Then
                Return New clsValDescPair() { _
                         New clsValDescPair(eTimeInForce.Day, "Day"), _
                         New clsValDescPair(eTimeInForce.IOC, "IOC") _
                        }
            Else
                Return New clsValDescPair() { _
                         New clsValDescPair(eTimeInForce.Day, "Day"), _
                         New clsValDescPair(eTimeInForce.GTC, "GTC"), _
                         New clsValDescPair(eTimeInForce.IOC, "IOC"), _
                         New clsValDescPair(eTimeInForce.GTD, "GTD") _
                        }
            End If

        Catch ex As Exception
            ErrorLog(ex)
            Return New clsValDescPair() {}
        End Try

    End Function

#End Region


End Module

' Computes volume-based indicator series from TickData bars. Each is returned as an array sized
' like the input, or as an empty array after an exception is passed to ErrorLog. Most compare a
' bar with the one before it, so their loops start at bar 1 and bar 0 stays zero; CalcOBV seeds
' bar 0 with its volume, and CalcERAY starts at n - 1. CalcEFI, CalcERAY and CalcKVO hand
' intermediate series to CalcEMA. CalcNVI and CalcPVI split the bars between them by whether
' volume rose.
Option Explicit On
Option Strict On
Imports ClassLibrary.mdlCommon

Imports System.Math
Partial Public Module mdlBusLogic
#Region " EFI(...) :: Elder's Force Index "
    ' ! Names: CalcEFI
    ' ! Called: None
    ' ! Calls: Ema
    ' ! References: "New Trading..." Bill M. Williams, P.218
    ' !          : "Techs., Algos." Engineer Joe's Vulcan, Pg. 2.7
    ' ! File: Indic5.bas ! Finished: [17/08/01] !

    Public Function CalcEFI(ByVal Ticks() As TickData, ByVal n As Integer) As Long()
        ' Multiplies each bar's Close change by its volume, rounds to Long with CType, then
        ' smooths with CalcEMA over n. Example: a rise of 0.25 on volume 1000 gives 250; bar 0
        ' stays zero.
        Try
            Dim arrRet(), arrEFI() As Long
            Dim Max, idx As Integer

            ReDim arrEFI(Ticks.GetUpperBound(0))
            Max = Ticks.GetUpperBound(0)
            For idx = 1 To Max
                arrEFI(idx) = CType((Ticks(idx).Close - Ticks(idx - 1).Close) * Ticks(idx).Vol, Long)
            Next idx
            arrRet = CalcEMA(arrEFI, n, -1, False, True)
            CalcEFI = arrRet
        Catch ex As Exception
            ErrorLog(ex)
            Return New Long() {}
        End Try
    End Function
#End Region

#Region " EoM(...) :: Ease Of Movement "
    ' ! Names: EoM
    ' ! Called: None
    ' ! Calls: None
    ' ! References: "New Trading..." Bill M. Williams, P.214, Technoise No.11
    ' ! File: Indic5.bas ! Finished: [17/08/01] !

    Public Function CalcEoM(ByVal Ticks() As TickData) As Single()
        ' Bar 0 stays zero, as it has no earlier median to compare against.
        Try
            Dim arrRet() As Long
            Dim arrEoM() As Single
            Dim idx As Integer

            ReDim arrEoM(Ticks.GetUpperBound(0))
            For idx = 1 To Ticks.GetUpperBound(0)
                ' Change in eHLC.Median divided by volume over eHLC.Median, kept as a fraction.
                ' Example: change 0.5, volume 10000 and value 50 give 0.5/200 = 0.0025.
                arrEoM(idx) = CType((Ticks(idx)(eHLC.Median) - Ticks(idx - 1)(eHLC.Median)) / (Ticks(idx).Vol / Ticks(idx)(eHLC.Median)), Single)
            Next idx
            CalcEoM = arrEoM
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single() {}
        End Try
    End Function

#End Region

#Region " ERay(...) :: Elder's Ray "
    ' ! Names: CalcERay
    ' ! Called: None
    ' ! Calls: Ema(...)
    ' ! References: Alexander Elder: "Trading For A Living", P. 274
    ' ! File: Indic5.bas ! Finished: [17/08/01] !

    Public Function CalcERAY(ByVal Ticks() As TickData, ByVal n As Integer, ByVal bBullPower As Boolean) As Single()
        ' bBullPower picks High, otherwise Low, and subtracts the same bar's CalcEMA of Close over
        ' n. Example: a high of 52 against an EMA of 50 gives 2. Bars before n - 1 stay zero.
        Try
            Dim arrRet(), arrEMA() As Single
            Dim Max, idx As Integer

            arrEMA = CalcEMA(Ticks, n, -1, False, eHLC.Close)
            Max = Ticks.GetUpperBound(0)
            ReDim arrRet(Max)

            For idx = n - 1 To Max
                If bBullPower Then
                    arrRet(idx) = Ticks(idx).High - arrEMA(idx)
                Else
                    arrRet(idx) = Ticks(idx).Low - arrEMA(idx)
                End If
            Next idx
            CalcERAY = arrRet
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single() {}
        End Try
    End Function

#End Region

#Region " KVO(...) :: CClinger Volume Oscillator "

    ' ! Names: KVO
    ' ! Called: None
    ' ! Calls: EMA
    ' ! References: J.Jurik
    ' ! File: Indic5.bas ! Finished: [17/08/01] !

    Public Function CalcKVO(ByVal Ticks() As TickData, ByVal n1 As Integer, ByVal n2 As Integer) As Long()
        ' A bar's trend is +1 when eHLC.Typical rose from the previous bar and -1 otherwise. A
        ' cumulative range grows while the trend holds and restarts from the previous and current
        ' ranges when it flips. Volume force is Vol * abs(2 * (range/cumulative - 1)) * trend *
        ' 100; a range of 2 within a cumulative 8 gives a factor of 1.5. Two CalcEMA smoothings of
        ' that force are then subtracted.
        Try
            Dim arr1(), arr2(), arrRes() As Long
            Dim arrVPT() As Long
            Dim arrTM() As Integer
            Dim arrCM() As Single
            Dim arrCt() As Single
            Dim idx As Integer
            Dim Max As Integer

            Max = Ticks.GetUpperBound(0)
            ReDim arrTM(Max), arrVPT(Max), arrCM(Max), arrCt(Max)

            arrCt(0) = Ticks(0).High - Ticks(0).Low
            For idx = 1 To Ticks.GetUpperBound(0)
                If Ticks(idx)(eHLC.Typical) > Ticks(idx - 1)(eHLC.Typical) Then
                    arrTM(idx) = 1 : Else arrTM(idx) = -1
                End If
                arrCt(idx) = Ticks(idx).High - Ticks(idx).Low

                ' arrTM(0) is never set and stays 0, so bar 1 always takes the restart branch.
                If arrTM(idx) = arrTM(idx - 1) Then
                    arrCM(idx) = arrCM(idx - 1) + arrCt(idx)
                Else
                    arrCM(idx) = arrCt(idx - 1) + arrCt(idx)
                End If

                If arrCM(idx) <> 0 Then
                    arrVPT(idx) = CType(Ticks(idx).Vol * Abs(2 * (arrCt(idx) / arrCM(idx) - 1)) * arrTM(idx) * 100, Long)
                End If
            Next idx
            arr1 = CalcEMA(arrVPT, n1, -1, False, True)
            arr2 = CalcEMA(arrVPT, n2, -1, False, True)

            ReDim arrRes(Ticks.GetUpperBound(0))
            ' The output starts at bar 54 whatever n1 and n2 are; earlier bars stay zero.
            For idx = 54 To Ticks.GetUpperBound(0)
                arrRes(idx) = arr1(idx) - arr2(idx)
            Next idx
            CalcKVO = arrRes
        Catch ex As Exception
            ErrorLog(ex)
            Return New Long() {}
        End Try
    End Function

#End Region

#Region " MAFI(...) :: Market Facilitation Index "

    ' ! Names: MAFI
    ' ! Called: None
    ' ! Calls: None
    ' ! References: Bill Williams
    ' ! File: Indic5.bas ! Finished: [17/08/01] !

    Public Function CalcMAFI(ByVal Ticks() As TickData) As Single()
        ' Gives the range per unit of volume for each bar from 1 on: high 52, low 50 and volume
        ' 1000 give 0.002. Bar 0 stays zero.
        Try
            Dim arr() As Single
            Dim MaxT As Integer
            Dim idx As Integer

            MaxT = Ticks.GetUpperBound(0)
            ReDim arr(MaxT)

            For idx = 1 To MaxT
                arr(idx) = (Ticks(idx).High - Ticks(idx).Low) / Ticks(idx).Vol
            Next idx
            CalcMAFI = arr
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single() {}
        End Try
    End Function

#End Region

#Region " NVI(...) :: Negative Volume Index "

    ' ! Names: NVI
    ' ! Called: None
    ' ! Calls: None
    ' ! File: Indic5.bas ! Finished: [17/08/01] !

    Public Function CalcNVI(ByVal Ticks() As TickData) As Single()
        ' Adds the fractional Close change only on bars whose volume did not rise, starting from
        ' zero rather than a base level. Example: a close of 50 then 51 on lower or equal volume
        ' adds 0.02. Equal volume counts here, so CalcPVI, which needs strictly higher volume,
        ' takes every other bar.
        Try
            Dim arr() As Single
            Dim idx As Integer
            Dim AccumVal As Single
            Dim Max As Integer

            Max = Ticks.GetUpperBound(0)
            ReDim arr(Max)
            For idx = 1 To Max
                If Ticks(idx).Vol <= Ticks(idx - 1).Vol Then
                    AccumVal = AccumVal + (Ticks(idx).Close - Ticks(idx - 1).Close) / Ticks(idx - 1).Close
                End If
                arr(idx) = AccumVal
            Next idx

            CalcNVI = arr
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single() {}
        End Try
    End Function

#End Region

#Region " OBV(...) :: On Balance Volume "

    ' ! Names: CalcOBV
    ' ! Called: None
    ' ! Calls: None
    ' ! File: Indic5.bas ! Finished: [17/08/01] !

    Public Function CalcOBV(ByVal Ticks() As TickData, Optional ByVal HLC As eHLC = eHLC.Close) As Long()
        ' Starts with bar 0's volume, then adds or subtracts each bar's volume as the chosen price
        ' rises or falls. An unchanged price repeats the sign of the last change, which starts as
        ' up. Example: volumes 100, 200 and 150 with prices 10, 11 and 11 give 100, 300 and 450.
        Try
            Dim arrOBV() As Long
            Dim LastSign As Integer
            ' idx is an Integer, so it covers every bar of the series.
            Dim idx As Integer

            ReDim arrOBV(Ticks.GetUpperBound(0))
            arrOBV(0) = Ticks(0).Vol
            LastSign = 1
            For idx = 1 To Ticks.GetUpperBound(0)
                arrOBV(idx) = arrOBV(idx - 1)
                If Ticks(idx)(HLC) > Ticks(idx - 1)(HLC) Then
                    arrOBV(idx) += Ticks(idx).Vol : LastSign = 1
                ElseIf Ticks(idx)(HLC) < Ticks(idx - 1)(HLC) Then
                    arrOBV(idx) -= Ticks(idx).Vol : LastSign = -1
                Else
                    arrOBV(idx) += LastSign * Ticks(idx).Vol
                End If
            Next idx
            CalcOBV = arrOBV
        Catch ex As Exception
            ErrorLog(ex)
            Return New Long() {}
        End Try
    End Function

#End Region

#Region " PVI(...) :: Positive Volume Index "
    ' ! Names: PVI
    ' ! Called: None
    ' ! Calls: None
    ' ! File: Indic5.bas ! Finished: [17/08/01] !

    Public Function CalcPVI(ByVal Ticks() As TickData) As Single()
        ' Mirrors CalcNVI: the fractional Close change is added only when volume is strictly above
        ' the previous bar's.
        Try
            Dim arr() As Single
            Dim idx As Integer
            Dim AccumVal As Single
            Dim Max As Integer

            Max = Ticks.GetUpperBound(0)
            ReDim arr(Max)

            For idx = 1 To Max
                If Ticks(idx).Vol > Ticks(idx - 1).Vol Then
                    AccumVal = AccumVal + (Ticks(idx).Close - Ticks(idx - 1).Close) / Ticks(idx - 1).Close
                End If
                arr(idx) = AccumVal
            Next idx
            CalcPVI = arr
        Catch ex As Exception
            ErrorLog(ex)
            Return New Single() {}
        End Try
    End Function
#End Region

End Module

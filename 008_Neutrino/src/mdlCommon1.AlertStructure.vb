Imports ClassLibrary.mdlCommon
Imports GalneVex.Custom

Partial Public Module mdlCommon1

  ''' <summary>
  ''' The rest of a market alert: what the alert book (clsMarketAlert) stores per row, what the
  ''' alert window edits, and what fires when the condition is met.
  ''' </summary>
  Partial Public Structure MktAlert
    Dim AlertNo As Integer
    Dim ClientCode As String
    Dim Message As String
    Dim Popup As Boolean
    Dim Beep As Boolean
    Dim OnlyOnce As Boolean
    Dim Order As Boolean
    Dim Qty As Integer
    Dim Status As eMktAlertStatus
    Dim DateTime As Date

    ''' <summary>
    ''' The condition alone, as the alert grid shows it: StdMsg without the scrip's name, e.g.
    ''' "Price > Rs.101.5 AND Volume > 20000".
    ''' </summary>
    Public ReadOnly Property Text() As String
      Get
        Dim Ret As String = String.Empty
        If PriceCond <> eComparisonOper.none Then _
         Ret &= "Price" & GetCompText(PriceCond) & "Rs." & Price.ToString
        If Condition <> eBooleanOper.none AndAlso VolCond <> eComparisonOper.none Then _
          Ret &= GetBoolOperStr(Condition)
        If VolCond <> eComparisonOper.none Then _
          Ret &= "Volume" & GetCompText(VolCond) & Volume.ToString
        Return Ret
      End Get
    End Property
  End Structure

End Module

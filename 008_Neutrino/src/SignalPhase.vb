''' <summary>
''' Where a scrip stands in an algo's signal: not yet started (Unknown), in one of the five steps
''' of the condition, or past its end (PhaseEnds), after which the algo starts over at Phase1.
''' </summary>
Public Enum SignalPhase As Integer
    Unknown = 0
    Phase1 = 1
    Phase2 = 2
    Phase3 = 3
    Phase4 = 4
    Phase5 = 5
    PhaseEnds = 6
End Enum

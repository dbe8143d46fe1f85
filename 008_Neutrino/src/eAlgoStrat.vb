''' <summary>
''' The strategy a confirmation belongs to (its StratID): None (0) for an order placed by hand;
''' any other value is the ID of a running algo or strategy window.
''' </summary>
Public Enum eAlgoStrat As UInt16
    None = 0
End Enum

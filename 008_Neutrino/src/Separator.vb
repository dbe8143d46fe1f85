''' <summary>The two looks of a separator row in a market watch: a thin grey line, or a blank row.</summary>
Public Enum eSepStyle As Integer
    Neutrino = 0
    ODIN = 1
End Enum

''' <summary>
''' Kept in a separator row's UserData. SepID is what the saved scrip list holds for the row.
''' </summary>
Public Structure Separator
    Public SepID As UInt32
    Public SepStyle As eSepStyle
End Structure

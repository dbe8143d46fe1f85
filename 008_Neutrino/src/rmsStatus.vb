''' <summary>
''' OrderConf.Status of a broker-side (RMS) check as the server sends it: 0 passed; 2 rejected,
''' with the reason in Msg (the books treat any value other than 0 and 1 as a rejection).
''' </summary>
Public Enum rmsStatus As Short
    Passed = 0
    Rejected = 2
End Enum

Partial Public Class frmContractSpec
    ''' <summary>
    ''' Used to marshal toolbar updates onto the form's thread through Invoke.
    ''' </summary>
    Private Delegate Sub dgPopScripSelToolBar()
    Private Delegate Sub dgPopSSTB(ByVal stSSTBVal As SSTBValues)
End Class

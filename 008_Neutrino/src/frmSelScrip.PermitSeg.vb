Partial Public Class frmSelScrip

    ''' <summary>The same as SegPermit.</summary>
    Public Property PermitSeg(ByVal Seg As ExchSegment) As Boolean
        Get
            ' Reads and writes go through SegPermit, so both properties share one permit array.
            Return SegPermit(Seg)
        End Get
        Set(ByVal value As Boolean)
            SegPermit(Seg) = value
        End Set
    End Property

End Class

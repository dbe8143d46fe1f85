Partial Public Class frmTickList
    Private m_clrUp As Color = Color.Empty
    Private m_clrDn As Color = Color.Empty
    Private m_sngLastRate As Single

    ''' <summary>Back colour of a tick dearer than the one before it (none: left plain).</summary>
    Public Property UpColor() As Color
        Get
            Return m_clrUp
        End Get
        Set(ByVal value As Color)
            m_clrUp = value
        End Set
    End Property

    ''' <summary>Back colour of a tick cheaper than the one before it (none: left plain).</summary>
    Public Property DnColor() As Color
        Get
            Return m_clrDn
        End Get
        Set(ByVal value As Color)
            m_clrDn = value
        End Set
    End Property

    ''' <summary>Colours a new line by its move from the line before it; the first stays plain.</summary>
    Private Sub ColourTick(ByVal oRow As C1.Win.C1FlexGrid.Row, ByVal sngRate As Single)
        Try
            ' The new row is already in the grid: the first tick is alone under the header.
            If cfgTicks.Rows.Count > cfgTicks.Rows.Fixed + 1 Then
                If sngRate > m_sngLastRate AndAlso Not m_clrUp.IsEmpty Then oRow.StyleNew.BackColor = m_clrUp
                If sngRate < m_sngLastRate AndAlso Not m_clrDn.IsEmpty Then oRow.StyleNew.BackColor = m_clrDn
            End If
            m_sngLastRate = sngRate
        Catch ex As Exception
            ErrorLog(ex)
        End Try
    End Sub

End Class

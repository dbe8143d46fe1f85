''' <summary>
''' Holds chart-wide drawing settings shared across the module: semi-transparent pens for the axis
''' and crosshair lines, the moving-average smoothing kinds, and a candlestick display flag that
''' defaults to True.
''' </summary>
Public Module mdlChartSettings
  Private m_PenXAxisLineColor As New Pen(Color.FromArgb(100, 0, 0, 255))
  Private m_PenYAxisLineColor As New Pen(Color.FromArgb(100, 0, 0, 255))
  Private m_PenCrossHairLineColor As New Pen(Color.FromArgb(130, 255, 255, 255))

  Public Enum eSubStudyType
    none
    Simple
    Exponential
    Weighted
  End Enum

#Region "Chart"

  Private m_bDisplayJapaneseCandleSticks As Boolean = True
  Property DisplayJapaneseCandleSticks() As Boolean
    Get
      Return m_bDisplayJapaneseCandleSticks
    End Get
    Set(ByVal Value As Boolean)
      m_bDisplayJapaneseCandleSticks = Value
    End Set
  End Property

#End Region

End Module

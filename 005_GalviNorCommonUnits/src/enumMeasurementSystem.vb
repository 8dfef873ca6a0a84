''' <summary>
''' Tags a unit as Imperial or Metric; None (0) is the default.
''' </summary>
Public Enum enumMeasurementSystem
    None = 0
    Imperial = 1
    Metric = 2
End Enum

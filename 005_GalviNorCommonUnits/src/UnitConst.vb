''' <summary>
''' "No value" and "below threshold" markers, the same pair as UnitUtil.NaN and UnitUtil.THRESHOLD:
''' AMeasure stores them unconverted, so they read the same in every unit.
''' </summary>
Public Module UnitConst
    Public Const NULL As Decimal = Decimal.MaxValue
    Public Const SUPER_LOW As Decimal = Decimal.MinValue
End Module

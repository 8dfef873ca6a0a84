''' <summary>
''' Holds one process-wide, settable hours-per-year figure, 8760 (365 × 24) by default.
''' </summary>
Public Module UnitsParameters
    Private mdecHoursPerYear As Decimal = 8760D
    Public Property HOURS_PER_YEAR() As Decimal
        Get
            Return mdecHoursPerYear
        End Get
        Set(ByVal value As Decimal)
            mdecHoursPerYear = value
        End Set
    End Property
End Module

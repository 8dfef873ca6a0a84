''' <summary>
''' Represents mass density as a Decimal in one of three units, with kilograms per cubic metre as
''' the base. Two calculators also return densities in kg/m³. GenerateWaterDensity applies a
''' temperature formula to a Celsius reading. GenerateGasDensity applies the ideal gas law to a
''' pressure in pascals, a molar mass and a Kelvin temperature. Both return a Density holding the
''' mdecNull marker when an input fails the UnitUtil checks or the arithmetic throws. Unit
''' conversions pass through kg/m³ using per-unit factors, and each unit also stores a decimal
''' precision bonus.
''' </summary>
Public Class Density : Inherits AMeasure

#Region " Constants / Enumerations "

    Public Const Denotation As String = "Density"

#End Region

#Region " Shared Variables "

    ''' <summary>
    ''' A single instance, built when the type initializes, that holds 900 in kg/m³ and is read by
    ''' every caller through this shared field.
    ''' </summary>
    Public Shared OilDensity As New Density(900, Density.Unit.KiloPerCubicMeter)

#End Region

#Region " Must override of parent class "

    ' Get the base unit of the class
    Public Overrides ReadOnly Property GetBaseUnit() As AMeasure.Unit
        Get
            Return Density.Unit.BaseUnit
        End Get
    End Property

#Region " Physical Constants "

    ''' <summary>
    ''' Used by GenerateGasDensity together with a pressure in pascals and a temperature in Kelvin.
    ''' </summary>
    Private Const IDEALGASCONSTANT As Decimal = 8.314D 'J/(K*mol)

#End Region

#End Region

#Region " Constructors "

    Public Sub New(ByVal Value As Decimal)
        ' Value is taken in kg/m³.
        Me.New(Value, Density.Unit.BaseUnit)
    End Sub

    Public Sub New(ByVal Value As Decimal, ByVal Unit As Density.Unit)
        MyBase.New(Value, Unit)
    End Sub

    Public Sub New(ByVal Copie As Density)
        ' Copies the number together with its current unit.
        Me.New(Copie.Value, Copie.mobjCurrentUnit)
    End Sub

    Public Sub New()
        ' Zero kg/m³.
        Me.New(0D)
    End Sub

    Public Sub New(ByVal Base As Density, ByVal Proposed As Density)
        MyBase.New(Base, Proposed)
    End Sub

    Public Overrides Function Clone() As Object
        Return New Density(Me)
    End Function

#End Region

#Region " Calculators "

    Public Shared Function GenerateWaterDensity(ByVal Temperature As Temperature) As Density
        ' Invalid input gives a Density holding the marker instead of an exception.
        If Not UnitUtil.IsValidNumber(Temperature) Then
            Return New Density(AMeasure.Unit.mdecNull)
        End If

        Try

            ' A temperature holding the mdecNull marker is answered with the marker before any
            ' arithmetic.
            If Temperature.Value = AMeasure.Unit.mdecNull Then Return New Density(AMeasure.Unit.mdecNull)

            ' The exponent operator works in Double, so the expression is computed in Double and
            ' converted to Decimal on assignment. At 20 °C: (308.9414 / (508929.2 × 88.12963)) ×
            ' 16.0137² ≈ 0.0017664, which gives 1000 × (1 − 0.0017664) ≈ 998.23 kg/m³. Near 3.9863
            ' °C the squared term vanishes and the result approaches 1000.
            Dim WaterDensity As Decimal = 1000 * _
                (1 - ( _
                (Temperature(Temperature.Unit.Celsius) + 288.9414) / (508929.2 * (Temperature(Temperature.Unit.Celsius) + 68.12963))) _
                    * (Temperature(Temperature.Unit.Celsius) - 3.9863) ^ 2 _
                )

            Return New Density(WaterDensity, Density.Unit.KiloPerCubicMeter)

        Catch ex As Exception

            ' Any exception in the calculation, including an overflow when the Double result is
            ' converted to Decimal, yields the marker.
            Return New Density(AMeasure.Unit.mdecNull)

        End Try

    End Function

    Public Shared Function GenerateGasDensity(ByVal Pressure As Pressure, ByVal MolarMass As Decimal, ByVal Temperature As Temperature) As Density

        ' Both measures must pass UnitUtil's checks before the molar mass is tested.
        If Not UnitUtil.AreValidNumbers(New AMeasure() {Pressure, Temperature}) Then
            Return New Density(AMeasure.Unit.mdecNull)
        End If

        If Not UnitUtil.IsValidNumber(MolarMass) Then
            Return New Density(AMeasure.Unit.mdecNull)
        End If

        Try

            Dim GasConstant As Decimal = IDEALGASCONSTANT
            ' Molar mass is divided by 1000 so that, with pressure in pascals and R in J/(K·mol),
            ' the result comes out in kg/m³. Example: 101325 Pa, 28.97 and 288.15 K give 101325 ×
            ' 0.02897 / (8.314 × 288.15) ≈ 1.225 kg/m³. A Kelvin reading of zero makes the Decimal
            ' division throw, and the Catch turns that into the marker.
            Dim GasDensity As Decimal = (Pressure(Pressure.Unit.Pascals) * (MolarMass / 1000)) / _
                                         (GasConstant * Temperature(Temperature.Unit.Kelvin))
            Return New Density(GasDensity, Density.Unit.KiloPerCubicMeter)

        Catch ex As Exception

            Return New Density(AMeasure.Unit.mdecNull)

        End Try

    End Function

#End Region

#Region " Conversion Methods "

    ' Note: use the constant AMeasure.Unit.mdecNull specifically, not Densities's Null or 0.0!
    Public Overloads Shared Function Convert(ByVal value As Decimal, ByVal From As Density.Unit, ByVal [To] As Density.Unit) As Decimal
        If From Is Nothing Or [To] Is Nothing Then Return AMeasure.Unit.mdecNull
        If From.Equals([To]) Then Return value

        ' Example: 1000 kg/m³ to PoundsPerCubicFoot is 1000 × 0.0624279606 = 62.4279606.
        Return (New Density(value, From))([To])
    End Function

    Public Overloads Shared Function Convert(ByVal value As Double, ByVal From As Density.Unit, ByVal [To] As Density.Unit) As Double
        If From Is Nothing Or [To] Is Nothing Then Return AMeasure.Unit.mdblNull
        If From.Equals([To]) Then Return value

        Dim Val As Decimal
        ' NaN becomes the mdecNull marker and is returned as NaN below. An infinite or
        ' out-of-range Double throws OverflowException on this conversion.
        If Double.IsNaN(value) Then
            Val = AMeasure.Unit.mdecNull
        Else
            Val = value
        End If

        Dim Tmp As New Density(Val, From)
        If Tmp.Value = AMeasure.Unit.mdecNull Then Return Double.NaN

        Return Decimal.ToDouble(Tmp([To]))
    End Function

#End Region

#Region " Nested Units Classes "

    Public MustInherit Class Unit : Inherits AMeasure.Unit

        Private Sub New(ByVal Symbol As String, ByVal Denotation As String, ByVal DecimalPrecisionBonus As Integer)
            MyBase.New(Symbol, Denotation)
            ' Stored per unit: 2 for kg/m³ and lb/ft³, and 1 for g/cm³.
            mintDecimalPrecisionBonus = DecimalPrecisionBonus
        End Sub

        Private Sub New(ByVal SymbolIndex As Integer, ByVal Denotation As String, ByVal DecimalPrecisionBonus As Integer)
            MyBase.New(SymbolIndex, Denotation)
            mintDecimalPrecisionBonus = DecimalPrecisionBonus
        End Sub

#Region " Structure definition "

        Public Const DEFAULT_UNITS_LIST_INDEX As Integer = 0

#Region " Class Unit "

        Public Overrides ReadOnly Property AllUnits() As System.Collections.Generic.IEnumerable(Of IUnit)
            Get
                Return New List(Of IUnit)(New Density.Unit() {KiloPerCubicMeter, GramsPerCubicCentimeter, PoundsPerCubicFoot})
            End Get
        End Property

        Public Overrides ReadOnly Property Grouping(ByVal Index As Integer) As System.Collections.Generic.IEnumerable(Of IUnit)
            Get
                Dim lstUnits = New List(Of IUnit)
                ' Index 1 gives the kg/m³ and lb/ft³ pair. Every other index, including zero and
                ' negatives, gives all three units.
                Select Case Index
                    Case 1
                        lstUnits.Add(KiloPerCubicMeter)
                        lstUnits.Add(PoundsPerCubicFoot)
                    Case Else
                        Return AllUnits
                End Select

                Return lstUnits
            End Get
        End Property

#End Region

#Region " Data Unit "

        ''' <summary>
        ''' Integer symbol index passed to the base constructor instead of literal symbol text.
        ''' </summary>
        Private Const STR_POUNDS_SQUARE_FEET As Integer = 11059

        Public Shared KiloPerCubicMeter As Density.Unit = New mKiloPerCubicMeter
        Public Shared GramsPerCubicCentimeter As Density.Unit = New mGramsPerCubicCentimeter
        Public Shared PoundsPerCubicFoot As Density.Unit = New mPoundsPerCubicFoot

        Private Const KILOGRAMPERMETER_TO_GRAMPERCM As Decimal = 0.001D
        Private Const KILOGRAMPERMETRE_TO_POUNDSPERFOOT As Decimal = 0.0624279606D

        ''' <summary>
        ''' Must follow KiloPerCubicMeter, because shared fields initialize in textual order.
        ''' </summary>
        Public Shared BaseUnit As Density.Unit = KiloPerCubicMeter

        Protected Class mKiloPerCubicMeter : Inherits Unit

            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            Public Sub New()
                MyBase.New("kg/m³", "KiloPerCubicMeter", 2)
            End Sub

            Public Overrides Function FromBaseUnit(ByVal value As Decimal) As Decimal
                Return value
            End Function

            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value
            End Function

        End Class

        Protected Class mGramsPerCubicCentimeter : Inherits Unit

            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            Public Sub New()
                MyBase.New("g/cm³", "GramsPerCubicCentimeter", 1)
            End Sub

            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                ' 1000 kg/m³ gives 1 g/cm³.
                Return Value * KILOGRAMPERMETER_TO_GRAMPERCM
            End Function

            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                ' 1 g/cm³ gives 1000 kg/m³.
                Return Value / KILOGRAMPERMETER_TO_GRAMPERCM
            End Function

        End Class

        Protected Class mPoundsPerCubicFoot : Inherits Unit

            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property

            Public Sub New()
                MyBase.New(STR_POUNDS_SQUARE_FEET, "PoundsPercubicFoot", 2)
            End Sub

            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value * KILOGRAMPERMETRE_TO_POUNDSPERFOOT
            End Function

            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                ' 62.4279606 lb/ft³ gives back 1000 kg/m³.
                Return Value / KILOGRAMPERMETRE_TO_POUNDSPERFOOT
            End Function

        End Class

#End Region

#End Region

    End Class

#End Region

End Class

' Models the cost of ethanol per amount of fuel, stored as a decimal in dollars per kilogram, with
' units for pounds, thousand pounds, metric tons, cubic metres and US gallons. Each nested unit
' scales between its own reading and dollars per kilogram through ToBaseUnit and FromBaseUnit. One
' constructor derives a cost from an energy cost, a fuel mass flow and a steam production rate by
' writing the base-unit field directly. ToEnergyCost reads the value in dollars per kilogram and
' hands it to EnergyCost. The shared Convert functions build a temporary instance in the source
' unit and read it back in the target unit, with Decimal.MaxValue as a marker that the Double
' overload maps to NaN.
#Region "Imports statements"
Imports System.ComponentModel

#End Region
''' <summary>
''' This is a cost measure on AMeasure; the constructors that take no unit store the amount in
''' dollars per kilogram.
''' </summary>
Public Class EthanolMassCost
    Inherits AMeasure
#Region "Constructors"
    Public Sub New(Value As Decimal)
        MyClass.New(Value, Unit.BaseUnit)
    End Sub
    Public Sub New(Value As Decimal, Unit As Unit)
        MyBase.New(Value, Unit)
    End Sub
    Public Sub New(Copie As EthanolMassCost)
        MyClass.New(Copie.Value, Copie.mobjCurrentUnit)
    End Sub
    Public Sub New()
        Me.New(0D)
    End Sub
    ''' <summary>
    ''' Derives the cost from the fuel price and the fuel-to-steam ratio. Example: 50 $/t fuel, 2
    ''' t/h fuel and 10 t/h steam give 50 × 2 / 10 / 1000 = 0.01 $/kg, which reads as 10 $/t. A zero
    ''' steam rate makes the Decimal division throw DivideByZeroException.
    ''' </summary>
    Public Sub New(EnergyCost As EnergyCost, FuelFlow As MassFlow, SteamProduced As SteamProduction,
                   Optional HoursInYear As Integer = 8000)
        ' Starts at zero in the base unit, so the base class is set up before its fields are
        ' overwritten below.
        Me.New()
        ' This writes straight into the base-unit field, so the result must already be in dollars
        ' per kilogram; dividing by 1000 turns per ton into per kilogram.
        mdecValueBaseUnit = EnergyCost(GalviNor.Common.Units.EnergyCost.EnergyUnit.DollarPerTon) *
            FuelFlow(MassFlow.Unit.MetricTonPerHour) /
            SteamProduced(SteamProduction.Unit.MetricTonPerHour) / 1000
        ' Only the display unit is set here; the base value written above stays as it is.
        mobjCurrentUnit = EthanolMassCost.Unit.DollarPerMetricTon
    End Sub
#End Region
#Region "Constants variables"
    Public Const Denotation As String = "Ethanol Mass Cost"
#End Region
#Region "Overide Property"

    Public Overrides Function Clone() As Object
        Return New EthanolMassCost(Me)
    End Function
    Public Overrides ReadOnly Property GetBaseUnit As AMeasure.Unit
        Get
            Return Unit.BaseUnit
        End Get
    End Property
#End Region
    ''' <summary>
    ''' Reads this cost in dollars per kilogram and passes it to the EnergyCost constructor,
    ''' together with the heating value, the DollarPerKilo energy unit and the density. Density
    ''' defaults to Nothing.
    ''' </summary>
    Public Function ToEnergyCost(HHV As LatentHeat, Optional Density As Density = Nothing) As EnergyCost
        Return New EnergyCost(Me(Unit.DollarPerKilo), HHV, EnergyCost.EnergyUnit.DollarPerKilo, Density)
    End Function
    Public Shared Function Convert(value As Decimal, From As Unit, [To] As Unit) As Decimal
        If From Is Nothing Or [To] Is Nothing Then Return Decimal.MaxValue
        If From.Equals([To]) Then Return value
        Return New EthanolMassCost(value, From).Value([To])
    End Function
    Public Shared Function Convert(value As Double, From As Unit, [To] As Unit) As Double
        If From Is Nothing Or [To] Is Nothing Then Return CDbl(Decimal.MaxValue)
        If From.Equals([To]) Then Return value
        ' NaN travels as Decimal.MaxValue, and the check below turns it back into NaN before any
        ' unit scaling.
        Dim mdecVar = If(Double.IsNaN(value), Decimal.MaxValue, New Decimal(value))
        Dim mobjResult = New EthanolMassCost(mdecVar, From)
        If mobjResult.Value = Decimal.MaxValue Then Return Double.NaN
        Return Decimal.ToDouble(mobjResult.Value([To]))
    End Function
#Region "Unit class"
    Public MustInherit Class Unit
        Inherits AMeasure.Unit
#Region "Constants variables"
        Public Const DEFAULT_UNITS_LIST_INDEX As Integer = 1
        ''' <summary>
        ''' The nested unit constructors pass these same numbers as literals to the integer
        ''' SymbolIndex overload, not through these names.
        ''' </summary>
        Private Const STR_DOLLAR_PER_KILO As Integer = 11038
        Private Const STR_DOLLAR_PER_POUND As Integer = 11039
        Private Const STR_DOLLAR_PER_THOUSAND_POUND As Integer = 11040
        Private Const STR_DOLLAR_PER_TON As Integer = 11041
#End Region
#Region "Shared Variables"
        ''' <summary>
        ''' This is a separate mDollarPerKilo instance from DollarPerKilo, so a reference comparison
        ''' between the two sees different objects, though both convert the same way.
        ''' </summary>
        Public Shared BaseUnit As Unit = New mDollarPerKilo
        Public Shared DollarPerKilo As Unit = New mDollarPerKilo
        Public Shared DollarPerPound As Unit = New mDollarPerPound
        Public Shared DollarPerKiloPound As Unit = New mDollarPerKiloPound
        Public Shared DollarPerMetricTon As Unit = New mDollarPerMetricton
        Public Shared DollarPerCubicMeter As Unit = New mDollarPerCubicMeter
        Public Shared DollarPerUSGallon As Unit = New mDollarPerUSGallon
        ''' <summary>
        ''' This is a Decimal constant, so dividing by it multiplies by 2.98669048952955 up to
        ''' Decimal rounding.
        ''' </summary>
        Private Const KILOGRAM_TO_ETHANOL_USGALLON As Decimal = 1D / 2.98669048952955D
#End Region
#Region "Constructors"
        ''' <summary>
        ''' DecimalPrecision is kept as the precision bonus: 2 for the per-kilo and per-pound units,
        ''' 0 for the rest.
        ''' </summary>
        Protected Sub New(Symbol As String, Denotation As String, Optional DecimalPrecision As Integer = 0)
            MyBase.New(Symbol, Denotation)
            mintDecimalPrecisionBonus = DecimalPrecision
        End Sub
        ''' <summary>
        ''' Used by the four units whose numeric symbols match the constants above.
        ''' </summary>
        Protected Sub New(SymbolIndex As Integer, Denotation As String, Optional DecimalPrecision As Integer = 0)
            MyBase.New(SymbolIndex, Denotation)
            mintDecimalPrecisionBonus = DecimalPrecision
        End Sub
#End Region
#Region "Overide Property"
        ''' <summary>
        ''' Builds a new list on each read. DollarPerCubicMeter is not in it, so that unit is
        ''' reached only through its shared field.
        ''' </summary>
        Public Overrides ReadOnly Property AllUnits As IEnumerable(Of IUnit)
            Get
                Return New List(Of IUnit) From {
                    DollarPerMetricTon,
                    DollarPerKilo,
                    DollarPerPound,
                    DollarPerKiloPound,
                        DollarPerUSGallon
                        }

            End Get
        End Property
        Public Overrides ReadOnly Property Grouping(Index As Integer) As IEnumerable(Of IUnit)
            Get
                ' Zero, negative indexes and any index above 2 all give the five units of
                ' AllUnits.
                If Index <= 0 Then Return AllUnits
                Select Case Index
                    Case 1
                        ' Index 1 leaves out the US gallon unit and keeps the four mass-based
                        ' units.
                        Return New List(Of AUnit) From {
                    DollarPerMetricTon,
                    DollarPerKilo,
                    DollarPerPound,
                    DollarPerKiloPound
                            }
                    Case 2
                        ' Index 2 keeps only the metric ton and thousand-pound units.
                        Return New List(Of AUnit) From {
                    DollarPerMetricTon,
                    DollarPerKiloPound
                            }
                    Case Else
                        Return AllUnits
                End Select
            End Get
        End Property
#End Region
#Region "Protected classes"
        Protected Class mDollarPerKilo : Inherits Unit
            Public Sub New()
                MyBase.New(11038, "DollarsPerKilo", 2)
            End Sub
            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property
            Public Overrides Function FromBaseUnit(Value As Decimal) As Decimal
                Return Value
            End Function
            Public Overrides Function ToBaseUnit(Value As Decimal) As Decimal
                Return Value
            End Function
        End Class
        Protected Class mDollarPerPound : Inherits Unit
            Public Sub New()
                MyBase.New(11039, "DollarPerPound", 2)
            End Sub
            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property
            Public Overrides Function FromBaseUnit(Value As Decimal) As Decimal
                ' Example: 1 $/kg reads 1 / 2.2046 ≈ 0.4536 $/lb, and ToBaseUnit multiplies back.
                Return Value / 2.2046D
            End Function
            Public Overrides Function ToBaseUnit(Value As Decimal) As Decimal
                Return Value * 2.2046D
            End Function
        End Class

        Protected Class mDollarPerKiloPound : Inherits Unit
            Public Sub New()
                MyBase.New(11040, "DollarPerKiloPound", 0)
            End Sub
            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property
            Public Overrides Function FromBaseUnit(Value As Decimal) As Decimal
                ' Example: 1 $/kg reads 1 / 0.0022046 ≈ 453.59 dollars per thousand pounds.
                Return Value / 0.0022046D
            End Function
            Public Overrides Function ToBaseUnit(Value As Decimal) As Decimal
                Return Value * 0.0022046D
            End Function
        End Class
        Protected Class mDollarPerMetricton : Inherits Unit
            Public Sub New()
                MyBase.New(11041, "DollarPerMetricTon", 0)
            End Sub
            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property
            Public Overrides Function FromBaseUnit(Value As Decimal) As Decimal
                ' Dividing by 0.001 scales by 1000, so 0.01 $/kg reads 10 $/t, which matches the
                ' derived-cost constructor.
                Return Value / 0.001D
            End Function
            Public Overrides Function ToBaseUnit(Value As Decimal) As Decimal
                Return Value * 0.001D
            End Function
        End Class
        Protected Class mDollarPerCubicMeter : Inherits Unit
            Public Sub New()
                MyBase.New("$/m³", "DollarPerCubicMeter", 0)
            End Sub
            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property
            ''' <summary>
            ''' Uses the same factor as metric tons, so 1 $/kg reads 1000 $/m³.
            ''' </summary>
            Public Overrides Function FromBaseUnit(Value As Decimal) As Decimal
                Return Value / 0.001D
            End Function
            Public Overrides Function ToBaseUnit(Value As Decimal) As Decimal
                Return Value * 0.001D
            End Function
        End Class

        Protected Class mDollarPerUSGallon : Inherits Unit
            Public Sub New()
                MyBase.New("$/USgal", "DollarPerUSGallon", 0)
            End Sub
            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property
            Public Overrides Function FromBaseUnit(Value As Decimal) As Decimal
                ' Example: 1 $/kg reads about 2.9867 $/USgal. ToBaseUnit reverses it, though the
                ' last Decimal digits may differ after a round trip.
                Return Value / KILOGRAM_TO_ETHANOL_USGALLON
            End Function
            Public Overrides Function ToBaseUnit(Value As Decimal) As Decimal
                Return Value * KILOGRAM_TO_ETHANOL_USGALLON
            End Function
        End Class

#End Region
    End Class
#End Region

End Class

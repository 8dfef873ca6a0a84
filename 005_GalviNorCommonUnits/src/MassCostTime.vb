''' <summary>
''' Represents a mass cost accumulated over time, held by AMeasure in the base unit KilogramPerYear
''' and converted among eight units that pair a mass basis (kilogram, metric ton, pound, thousand
''' pounds) with a year or a month. The nested Unit class holds the shared instances, symbol ids and
''' the months-per-year constant, while the concrete unit classes sit directly inside MassCostTime
''' and derive from Unit through its protected constructors. Two constructors derive a value from a
''' MassCost: one scales a quantity by the per-kilogram cost, the other multiplies cost by a mass
''' flow over a number of operating hours.
''' </summary>
Public Class MassCostTime
    Inherits AMeasure
    Public Const Denotation As String = "Mass Cost Time"

    Public Overrides ReadOnly Property GetBaseUnit As AMeasure.Unit
        Get
            Return Unit.BaseUnit
        End Get
    End Property

#Region " Constructeur(s) "
    Public Sub New(Value As Decimal)
        ' The value is taken in the base unit, KilogramPerYear.
        MyClass.New(Value, Unit.BaseUnit)
    End Sub
    Public Sub New(Value As Decimal, Unit As Unit)
        MyBase.New(Value, Unit)
    End Sub
    Public Sub New(Copie As MassCostTime)
        ' Copies Value and the current unit reference; Clone relies on this.
        MyClass.New(Copie.Value, Copie.mobjCurrentUnit)
    End Sub
    ''' <summary>
    ''' Default Constructor - base unit with a value of 0
    ''' </summary>
    Public Sub New()
        MyClass.New(0)
    End Sub
    Public Sub New(Value As Decimal, Cost As MassCost, Unit As Unit)
        ' Multiplies Value by the cost read in dollars per kilogram and stores the product in the
        ' given Unit: 100 with a 0.5 $/kg cost gives 50.
        MyClass.New(Value * Cost(MassCost.Unit.DollarPerKilo), Unit)
    End Sub
    ''' <summary>
    ''' Mass Cost based on MassCost/Mass-Flow based: $/Mass/Time
    ''' </summary>
    Public Sub New(CostMass As MassCost, Flow As MassFlow, Optional HoursInYear As Integer = 8000)
        ' Initialises through the default constructor before the fields are overwritten.
        MyClass.New()
        ' Kilograms per second times 3600 gives kilograms per hour, times the cost gives dollars
        ' per hour, times HoursInYear gives the yearly figure: 0.02 $/kg at 0.5 kg/s is 0.02 ×
        ' 1800 × 8000 = 288,000. The base field is set directly, with no unit conversion.
        mdecValueBaseUnit = (CostMass(MassCost.Unit.DollarPerKilo) * (Flow(MassFlow.Unit.KiloPerSecond) * 3600)) * HoursInYear
        ' Same class as BaseUnit, with identity conversions, so the stored number is also the one
        ' shown.
        mobjCurrentUnit = Unit.KilogramPerYear
    End Sub

    Public Overrides Function Clone() As Object
        Return New MassCostTime(Me)
    End Function
#End Region
#Region "Conversion Functions "
#Region "Decimal <-> Decimal"
    Public Shared Function Convert(ByVal value As Decimal, ByVal From As Unit, ByVal [To] As Unit) As Decimal
        ' A missing unit yields the Decimal.MaxValue null marker; an equal unit returns the input
        ' unchanged.
        If From Is Nothing Or [To] Is Nothing Then Return Decimal.MaxValue
        If From.Equals([To]) Then Return value
        ' Builds a temporary MassCostTime in From and reads it back in To through the base default
        ' indexer.
        Return (New MassCostTime(value, From))([To])
    End Function
#End Region
#End Region

#Region " Nested types "
    Public MustInherit Class Unit
        Inherits AMeasure.Unit
#Region "Static Const"
        Public Const DEFAULT_UNITS_LIST_INDEX As Integer = 1

        ''' <summary>
        ''' A separate mKilogramPerYear instance from the KilogramPerYear field below; both convert
        ''' with the identity.
        ''' </summary>
        Public Shared BaseUnit As Unit = New mKilogramPerYear
        ''' <summary>
        ''' Integer symbol ids for the base's integer constructor; Protected so the unit classes
        ''' declared outside Unit but derived from it can pass them.
        ''' </summary>
        Protected Const STR_COST_PER_TON_YEAR As Integer = 107
        Protected Const STR_COST_PER_KG_YEAR As Integer = 114
        Protected Const STR_COST_PER_KG_MONTH As Integer = 115
        Protected Const STR_COST_PER_TON_MONTH As Integer = 116
        Protected Const STR_COST_PER_POUNDS_YEAR As Integer = 117
        Protected Const STR_COST_PER_POUNDS_MONTH As Integer = 118
        Protected Const STR_COST_PER_KILOPOUNDS_YEAR As Integer = 119
        Protected Const STR_COST_PER_KILOPOUNDS_MONTH As Integer = 120
        ''' <summary>
        ''' Month units divide yearly figures by this: 1200 per year is 100 per month.
        ''' </summary>
        Protected Const MONTHS_IN_A_YEAR As Decimal = 12

#End Region

#Region "Static Units definitions "
        Public Shared KilogramPerYear As Unit = New mKilogramPerYear
        Public Shared TonPerYear As Unit = New mTonPerYear
        Public Shared KiloPoundPerYear As Unit = New mKiloPoundPerYear
        Public Shared PoundPerYear As Unit = New mPoundPerYear
        Public Shared KilogramPerMonth As Unit = New mKilogramPerMonth
        Public Shared TonPerMonth As Unit = New mTonPerMonth
        Public Shared KiloPoundPerMonth As Unit = New mKiloPoundPerMonth
        Public Shared PoundPerMonth As Unit = New mPoundPerMonth
#End Region

#Region "Props "

        Public Overrides ReadOnly Property AllUnits As IEnumerable(Of IUnit)
            Get
                ' A new list holding all eight units is built on each call.
                Return New List(Of IUnit) From {KilogramPerYear, TonPerYear, KilogramPerMonth, TonPerMonth, KiloPoundPerYear, PoundPerYear, KiloPoundPerMonth, PoundPerMonth}
            End Get
        End Property

        Public Overrides Default ReadOnly Property Grouping(ByVal Index As Integer) As IEnumerable(Of IUnit)
            Get
                ' Every index, including DEFAULT_UNITS_LIST_INDEX, returns the full eight-unit
                ' list.
                If Index <= 0 Then Return AllUnits
                Select Case Index
                End Select
                Return AllUnits
            End Get
        End Property

#End Region
#Region "Constructeur "
        ''' <summary>
        ''' Protected rather than Private because the concrete units are declared in MassCostTime,
        ''' outside Unit, and reach these constructors by inheritance.
        ''' </summary>
        Protected Sub New(Symbol As String, Denotation As String)
            MyBase.New(Symbol, Denotation)
        End Sub
        Protected Sub New(SymbolIndex As Integer, Denotation As String)
            MyBase.New(SymbolIndex, Denotation)
        End Sub

#End Region

    End Class
#Region "mKilogramPerYear "
    Protected Class mKilogramPerYear
        Inherits Unit
        Public Sub New()
            MyBase.New(STR_COST_PER_KG_YEAR, "DollarPerKilogramYear")
        End Sub
        Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
            Get
                Return enumMeasurementSystem.Metric
            End Get
        End Property
        Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
            ' Base unit, so identity in both directions.
            Return Value
        End Function
        Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
            Return Value
        End Function
    End Class
#End Region
#Region "mTonPerYear "
    Protected Class mTonPerYear
        Inherits Unit
        Public Sub New()
            MyBase.New(STR_COST_PER_TON_YEAR, "DollarPerTonYear")
        End Sub
        Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
            Get
                Return enumMeasurementSystem.Metric
            End Get
        End Property
        Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
            ' 1 $/kg per year / 0.001 = 1000 $/t per year.
            Return Value / 0.001D
        End Function
        Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
            Return Value * 0.001D
        End Function
    End Class
#End Region
#Region "mKilogramPerMonth "
    Protected Class mKilogramPerMonth
        Inherits Unit
        Public Sub New()
            MyBase.New(STR_COST_PER_KG_MONTH, "DollarPerKiloMonth")
        End Sub
        Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
            Get
                Return enumMeasurementSystem.Metric
            End Get
        End Property
        Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
            ' 1200 $/kg per year / 12 = 100 $/kg per month.
            Return Value / MONTHS_IN_A_YEAR
        End Function
        Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
            Return Value * MONTHS_IN_A_YEAR
        End Function
    End Class
#End Region
#Region "mTonPerMonth "
    Protected Class mTonPerMonth
        Inherits Unit
        Public Sub New()
            MyBase.New(STR_COST_PER_TON_MONTH, "DollarPerTonMonth")
        End Sub
        Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
            Get
                Return enumMeasurementSystem.Metric
            End Get
        End Property
        Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
            ' Scales to tons first, then to months: 12 in the base unit gives 12 / 0.001 / 12 =
            ' 1000.
            Return (Value / 0.001D) / MONTHS_IN_A_YEAR
        End Function
        Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
            ' Exact reverse of FromBaseUnit: 1000 × 0.001 × 12 = 12.
            Return (Value * 0.001D) * MONTHS_IN_A_YEAR
        End Function
    End Class
#End Region
#Region "mPoundPerYear"
    Protected Class mPoundPerYear
        Inherits Unit
        Public Sub New()
            MyBase.New(STR_COST_PER_POUNDS_YEAR, "DollarPerPoundYear")
        End Sub
        Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
            Get
                Return enumMeasurementSystem.Imperial
            End Get
        End Property

        Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
            ' 1 $/kg per year / 2.2046 ≈ 0.4536 $/lb per year.
            Return Value / 2.2046D
        End Function

        Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
            Return Value * 2.2046D
        End Function
    End Class
#End Region
#Region "mPoundPerMonth "
    Protected Class mPoundPerMonth
        Inherits Unit
        Public Sub New()
            MyBase.New(STR_COST_PER_POUNDS_MONTH, "DollarPerPoundMonth")
        End Sub
        Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
            Get
                Return enumMeasurementSystem.Imperial
            End Get
        End Property
        Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
            ' Pound then month: 12 in the base unit gives 12 / 2.2046 / 12 ≈ 0.4536.
            Return (Value / 2.2046D) / MONTHS_IN_A_YEAR
        End Function
        Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
            Return (Value * 2.2046D) * MONTHS_IN_A_YEAR
        End Function
    End Class
#End Region
#Region "mKiloPoundPerYear "
    Protected Class mKiloPoundPerYear
        Inherits Unit
        Public Sub New()
            MyBase.New(STR_COST_PER_KILOPOUNDS_YEAR, "DollarPerKiloPoundYear")
        End Sub
        Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
            Get
                Return enumMeasurementSystem.Imperial
            End Get
        End Property
        Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
            ' 1 $/kg per year / 0.0022046 ≈ 453.6 per thousand pounds per year.
            Return Value / 0.0022046D
        End Function

        Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
            Return Value * 0.0022046D
        End Function

    End Class
#End Region
#Region "mKiloPoundPerMonth "
    Protected Class mKiloPoundPerMonth
        Inherits Unit
        Public Sub New()
            MyBase.New(STR_COST_PER_KILOPOUNDS_MONTH, "DollarPerKiloPoundMonth")
        End Sub
        Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
            Get
                Return enumMeasurementSystem.Imperial
            End Get
        End Property
        Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
            ' 24 in the base unit gives 24 / 0.0022046 / 12 ≈ 907.2 per thousand pounds per month.
            Return (Value / 0.0022046D) / MONTHS_IN_A_YEAR
        End Function
        Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
            Return (Value * 0.0022046D) * MONTHS_IN_A_YEAR
        End Function
    End Class
#End Region
#End Region

End Class

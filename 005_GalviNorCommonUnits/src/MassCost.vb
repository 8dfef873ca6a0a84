''' <summary>
''' Represents a cost per unit of mass, kept by the AMeasure base in dollars per kilogram and
''' converted among six shared units on the nested Unit class. Because the quantity is money divided
''' by mass, each unit's FromBaseUnit divides by how many of its mass unit make one kilogram, the
''' reverse of Mass. Besides the usual value, copy and default constructors, one constructor derives
''' the cost from an energy cost and two flows, and ToEnergyCost hands the per-kilogram value to
''' EnergyCost. The shared Convert overloads round-trip through a temporary MassCost, with
''' Decimal.MaxValue as the null marker.
''' </summary>
Public Class MassCost
    Inherits AMeasure
    Public Const Denotation As String = "Mass Cost"

    Public Overrides ReadOnly Property GetBaseUnit As AMeasure.Unit
        Get
            Return Unit.BaseUnit
        End Get
    End Property

#Region " Constructeur(s) "

    Public Sub New(ByVal Value As Decimal)
        ' The value is taken as dollars per kilogram because it chains with Unit.BaseUnit.
        MyClass.New(Value, Unit.BaseUnit)
    End Sub
    Public Sub New(ByVal Value As Decimal, Unit As Unit)
        ' Every other constructor reaches the base through here; the energy-cost constructor then
        ' overwrites the stored fields.
        MyBase.New(Value, Unit)
    End Sub
    Public Sub New(Copie As MassCost)
        ' Copies Value and the current unit reference; the unit object itself is shared, not
        ' duplicated.
        MyClass.New(Copie.Value, Copie.mobjCurrentUnit)
    End Sub
    ''' <summary>
    ''' Default Constructor - base unit with a value of 0
    ''' </summary>
    Public Sub New()
        MyClass.New(0)
    End Sub
    ''' <summary>
    ''' Mass Cost based on EnergyCost/Flow based: $/Energy/Time
    ''' </summary>
    Public Sub New(EnergyCost As EnergyCost, FuelFlow As MassFlow, SteamProduced As SteamProduction, Optional HoursInYear As Integer = 8000)
        ' Chains to the default constructor so the base state exists before the two fields are
        ' overwritten directly.
        MyClass.New()
        ' Energy cost per ton times fuel tonnes per hour over steam tonnes per hour gives dollars
        ' per ton of steam, and dividing by 1000 stores it per kilogram: 50 × 2 / 10 = 10 $/t
        ' becomes 0.01. A zero steam flow throws DivideByZeroException.
        mdecValueBaseUnit = (EnergyCost(EnergyCost.EnergyUnit.DollarPerTon) * FuelFlow(MassFlow.Unit.MetricTonPerHour) / SteamProduced(SteamProduction.Unit.MetricTonPerHour)) / 1000
        ' Only the current unit changes; the stored value stays in dollars per kilogram, and
        ' DollarPerMetricTon.FromBaseUnit turns 0.01 back into 10.
        mobjCurrentUnit = Unit.DollarPerMetricTon
    End Sub
    Public Overrides Function Clone() As Object
        Return New MassCost(Me)
    End Function

#End Region

#Region " My Outputs "
    ''' <summary>
    ''' Convert mass cost into an energy cost 
    ''' </summary>
    ''' <param name="HHV">the high heating that may be requires if initialized with a mass cost</param>
    ''' <returns>be aware that it could be negative or zero as well as a non measurable number</returns>
    Public Function ToEnergyCost(HHV As LatentHeat, Optional Density As Density = Nothing) As EnergyCost
        ' Reads this cost in dollars per kilogram and passes it with that same unit, the heating
        ' value and the optional density to the EnergyCost constructor.
        Return New EnergyCost(Me(Unit.DollarPerKilo), HHV, EnergyCost.EnergyUnit.DollarPerKilo, Density)
    End Function
#End Region

#Region "Conversion Functions "
#Region "Decimal <-> Decimal"
    Public Shared Function Convert(ByVal value As Decimal, ByVal From As Unit, ByVal [To] As Unit) As Decimal
        ' A missing unit returns the Decimal.MaxValue null marker rather than throwing; equal
        ' units return the input unchanged.
        If From Is Nothing Or [To] Is Nothing Then Return Decimal.MaxValue
        If From.Equals([To]) Then Return value
        Return (New MassCost(value, From))([To])
    End Function

#End Region
#Region "Double <-> Double"
    Public Shared Function Convert(ByVal value As Double, ByVal From As Unit, ByVal [To] As Unit) As Double
        If From Is Nothing Or [To] Is Nothing Then Return Decimal.MaxValue
        If From.Equals([To]) Then Return value
        Dim tmpValue As Decimal
        ' NaN is mapped to the null marker and handed back as Double.NaN below; CType throws
        ' OverflowException for infinities or values outside the Decimal range.
        If Double.IsNaN(value) Then
            tmpValue = Decimal.MaxValue
        Else
            tmpValue = CType(value, Decimal)
        End If
        Dim tempValue As New MassCost(tmpValue, From)
        If tempValue.Value = Decimal.MaxValue Then Return Double.NaN
        Return tempValue([To])
    End Function

#End Region

#End Region
#Region " Nested types "
    ''' <summary>
    ''' Base for the mass-cost units; its constructors are private, so only the nested classes
    ''' derive from it.
    ''' </summary>
    Public MustInherit Class Unit
        Inherits AMeasure.Unit
#Region "Static Const"
        ''' <summary>
        ''' Names group 1 of Grouping, the four-unit list that starts with DollarPerMetricTon.
        ''' </summary>
        Public Const DEFAULT_UNITS_LIST_INDEX As Integer = 1


        ''' <summary>
        ''' Integer symbol ids passed to the base's integer constructor in place of a literal
        ''' symbol; Shadows hides any same-named base member.
        ''' </summary>
        Private Shadows Const STR_DOLLAR_PER_KILO As Integer = 11038
        Private Shadows Const STR_DOLLAR_PER_POUND As Integer = 11039
        Private Shadows Const STR_DOLLAR_PER_THOUSAND_POUND As Integer = 11040
        Private Shadows Const STR_DOLLAR_PER_TON As Integer = 11041
        ''' <summary>
        ''' This is a separate instance from the DollarPerKilo field below, built from the same
        ''' class.
        ''' </summary>
        Public Shared BaseUnit As Unit = New mDollarPerKilo
#End Region

#Region "Static "
        Public Shared DollarPerKilo As Unit = New mDollarPerKilo
        Public Shared DollarPerPound As Unit = New mDollarPerPound
        Public Shared DollarPerKiloPound As Unit = New mDollarPerKiloPound
        Public Shared DollarPerMetricTon As Unit = New mDollarPerMetricton
        Public Shared DollarPerShortTon As Unit = New mDollarPerShortTon
        Public Shared DollarPerCubicMeter As Unit = New mDollarPerCubicMeter
#End Region

#Region "Prop "

        Public Overrides ReadOnly Property AllUnits As IEnumerable(Of IUnit)
            Get
                ' A new list is built on each call, so callers can change it freely.
                Return New List(Of IUnit) From {DollarPerKilo, DollarPerPound, DollarPerKiloPound, DollarPerMetricTon, DollarPerShortTon, DollarPerCubicMeter}
            End Get
        End Property

        Public Overrides Default ReadOnly Property Grouping(ByVal Index As Integer) As IEnumerable(Of IUnit)
            Get
                ' Zero and negative indexes, and any index other than 1 or 2, return all six
                ' units.
                If Index <= 0 Then Return AllUnits
                Select Case Index
                    Case (1)
                        Return New List(Of AUnit) From {DollarPerMetricTon, DollarPerKilo, DollarPerPound, DollarPerKiloPound}
                    Case (2)
                        Return New List(Of AUnit) From {DollarPerMetricTon, DollarPerKiloPound}
                End Select
                Return AllUnits
            End Get
        End Property
#End Region
#Region "Constructeurs "
        Private Sub New(Symbol As String, Denotation As String, Optional DecimalPrecision As Integer = 0)
            MyBase.New(Symbol, Denotation)
            ' Stores the precision bonus in the base field; the per-kilo and per-pound units pass
            ' 2, the ton and thousand-pound units 0.
            mintDecimalPrecisionBonus = DecimalPrecision
        End Sub
        Private Sub New(SymbolIndex As Integer, Denotation As String, Optional DecimalPrecision As Integer = 0)
            MyBase.New(SymbolIndex, Denotation)
            mintDecimalPrecisionBonus = DecimalPrecision
        End Sub

#End Region

#Region " (Protected) Units definitions "
#Region "mDollarPerKilo "
        Protected Class mDollarPerKilo
            Inherits Unit
            Public Sub New()
                MyBase.New(STR_DOLLAR_PER_KILO, "DollarsPerKilo", 2)
            End Sub
            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property
            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                ' Dollars per kilogram is the base unit, so no scaling in either direction.
                Return Value
            End Function
            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value
            End Function
        End Class
#End Region
#Region "mDollarPerPound "
        Protected Class mDollarPerPound
            Inherits Unit
            Public Sub New()
                MyBase.New(STR_DOLLAR_PER_POUND, "DollarPerPound", 2)
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property
            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                ' Divides because a pound is a smaller mass than a kilogram: 1 $/kg / 2.2046 ≈
                ' 0.4536 $/lb; ToBaseUnit multiplies back.
                Return Value / 2.2046D
            End Function
            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value * 2.2046D
            End Function
        End Class
#End Region
#Region "mDollarPerKiloPound "
        Protected Class mDollarPerKiloPound
            Inherits Unit
            Public Sub New()
                MyBase.New(STR_DOLLAR_PER_THOUSAND_POUND, "DollarPerKiloPound", 0)
            End Sub
            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property
            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                ' 1 $/kg / 0.0022046 ≈ 453.6 dollars per thousand pounds.
                Return Value / 0.0022046D
            End Function
            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value * 0.0022046D
            End Function

        End Class
#End Region
#Region "mDollarPerMetricton "
        Protected Class mDollarPerMetricton
            Inherits Unit
            Public Sub New()
                MyBase.New(STR_DOLLAR_PER_TON, "DollarPerMetricTon", 0)
            End Sub
            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property
            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                ' 1 $/kg / 0.001 = 1000 $/t.
                Return Value / 0.001D
            End Function
            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value * 0.001D
            End Function
        End Class
#End Region
#Region "mDollarPerShortTon "
        Protected Class mDollarPerShortTon
            Inherits Unit
            Public Sub New()
                ' Uses a literal symbol through the string constructor rather than an integer id.
                MyBase.New("$/us t", "DollarPerShortTon", 0)
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property
            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                ' 1 $/kg / 0.001102311 ≈ 907.2 dollars per short ton.
                Return Value / 0.001102311D
            End Function
            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value * 0.001102311D
            End Function
        End Class
#End Region
#Region "mDollarPerCubicMeter "
        Protected Class mDollarPerCubicMeter
            Inherits Unit
            Public Sub New()
                MyBase.New("$/m³", "DollarPerCubicMeter", 0)
            End Sub
            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                ' Same 0.001 factor as DollarPerMetricTon, so 1 $/kg reads as 1000 $/m³, which
                ' holds for material weighing 1000 kg per cubic metre.
                Return Value / 0.001D
            End Function

            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value * 0.001D
            End Function
        End Class
#End Region

#End Region


    End Class
#End Region
End Class

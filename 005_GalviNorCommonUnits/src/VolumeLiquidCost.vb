''' <summary>
''' Holds a cost per unit of liquid volume and converts it between six volume units and, through a
''' density, to and from values that involve mass. Each nested unit is defined relative to dollars
''' per cubic metre: FromBaseUnit divides by how many of that unit make one cubic metre, ToBaseUnit
''' multiplies, and the Density variants also multiply or divide by the density in kg/m³. The shared
''' Convert overloads wrap the value in a VolumeLiquidCost in the source unit and read it back
''' through the default indexer in the target unit, using water at 4 °C when no density is given.
''' Invalid numbers and missing arguments give Decimal.MaxValue, while the IUnit overloads throw for
''' units outside AllUnits.
''' </summary>
Public Class VolumeLiquidCost
    Inherits AbstractVolumeCost

    Private _GetBaseUnit As AMeasure.Unit

    ''' <summary>
    ''' Chains to the two-argument constructor with value 0 and a zero density in the Density base
    ''' unit; no unit is passed, so the unit is left to AbstractVolumeCost.
    ''' </summary>
    Public Sub New()
        Me.New(0, New Density(0, Density.Unit.BaseUnit))
    End Sub

    Public Sub New(Value As Decimal, Density As Density)
        MyBase.New(Value, Density)
    End Sub

    Public Sub New(Value As Decimal, Density As Density, Unit As AbstractVolumeCost.Unit)
        MyBase.New(Value, Density, Unit)
    End Sub

    Public Sub New(Copie As VolumeLiquidCost)
        MyBase.New(Copie)
    End Sub

    Public Sub New(Base As VolumeLiquidCost, Proposed As VolumeLiquidCost)
        MyBase.New(Base, Proposed)
    End Sub

    ''' <summary>
    ''' Goes through the copy constructor, so the clone is a VolumeLiquidCost and not just the base
    ''' type.
    ''' </summary>
    Public Overrides Function Clone() As Object
        Return New VolumeLiquidCost(Me)
    End Function

    ''' <summary>
    ''' Unit here resolves to the nested VolumeLiquidCost.Unit, so this is the
    ''' dollars-per-cubic-metre instance that every nested FromBaseUnit and ToBaseUnit pair is
    ''' relative to.
    ''' </summary>
    Public Overrides ReadOnly Property GetBaseUnit As AMeasure.Unit
        Get
            Return Unit.BaseUnit
        End Get
    End Property

    ''' <summary>
    ''' Conversion without a density: when the units match, the value comes back untouched and
    ''' nothing is built; otherwise the liquid is treated as water at 4 °C.
    ''' </summary>
    Public Overloads Shared Function Convert(value As Decimal, from As AbstractVolumeCost.Unit, [to] As AbstractVolumeCost.Unit) As Decimal
        If from.Equals([to]) Then
            Return value
        Else
            ' A Static local in a Shared function, so the water density is built once, on the
            ' first call that needs a real conversion, and is reused by every later call.
            Static WaterDensity As Density = Density.GenerateWaterDensity(New Temperature(4, Temperature.Unit.Celsius))
            Return VolumeLiquidCost.Convert(value, WaterDensity, from, [to])
        End If
    End Function

    ''' <summary>
    ''' Every conversion between AbstractVolumeCost units ends here: the value is wrapped as a cost
    ''' in the source unit and read back in the target unit.
    ''' </summary>
    Public Overloads Shared Function Convert(value As Decimal, density As Density, from As AbstractVolumeCost.Unit, [to] As AbstractVolumeCost.Unit) As Decimal
        ' Any missing argument gives Decimal.MaxValue instead of an exception, the same marker the
        ' unit methods return for invalid numbers.
        If ((from Is Nothing) Or ([to] Is Nothing) Or density Is Nothing) Then
            Return Decimal.MaxValue
        Else
            Dim WaterVolumeLiquid As New VolumeLiquidCost(value, density, from)

            ' The default indexer returns the stored cost expressed in [to].
            Return WaterVolumeLiquid([to])
        End If
    End Function

    ''' <summary>
    ''' A Decimal density is taken as kg/m³; for example, 850 becomes a Density of 850 kg/m³ before
    ''' the Density overload runs.
    ''' </summary>
    Public Overloads Shared Function Convert(value As Decimal, density As Decimal, from As AbstractVolumeCost.Unit, [to] As AbstractVolumeCost.Unit) As Decimal
        Return VolumeLiquidCost.Convert(value, New Density(density, Global.GalviNor.Common.Units.Density.Unit.KiloPerCubicMeter), from, [to])
    End Function

    ''' <summary>
    ''' New Decimal throws OverflowException for NaN, infinities or doubles beyond the Decimal
    ''' range; the Decimal result widens back to Double on return.
    ''' </summary>
    Public Overloads Shared Function Convert(value As Double, density As Double, from As AbstractVolumeCost.Unit, [to] As AbstractVolumeCost.Unit) As Double
        Return Convert(New Decimal(value), New Decimal(density), from, [to])
    End Function

    ''' <summary>
    ''' Entry point for IUnit arguments with a density in kg/m³; it builds the Density and hands
    ''' over to the IUnit overload below, which checks the units again.
    ''' </summary>
    Public Overloads Shared Function Convert(value As Decimal, knowDensity As Double, from As IUnit, [to] As IUnit) As Double
        ' Any instance's AllUnits yields the same list, so DollarPerUSGallon only serves to reach
        ' it; Or evaluates both sides, and a Nothing unit is not in the list, so it throws here
        ' rather than giving Decimal.MaxValue as the AbstractVolumeCost.Unit overload does.
        If Not Unit.DollarPerUSGallon.AllUnits.Contains(from) Or Not Unit.DollarPerUSGallon.AllUnits.Contains([to]) Then Throw New InvalidOperationException("Unit is not a liquid")
        If Double.IsNaN(value) Then Return Double.NaN
        ' Matching units return the value widened to Double, without using the density.
        If from.Equals([to]) Then
            Return value
        Else
            Return VolumeLiquidCost.Convert(value, New Density(knowDensity, Density.Unit.KiloPerCubicMeter), from, [to])
        End If
    End Function
    ''' <summary>
    ''' Same unit check as above; from goes to the constructor that takes an
    ''' AbstractVolumeCost.Unit, so at run time it must be one, or the implicit conversion throws
    ''' InvalidCastException.
    ''' </summary>
    Public Overloads Shared Function Convert(value As Decimal, density As Density, from As IUnit, [to] As IUnit) As Double
        If Not Unit.DollarPerUSGallon.AllUnits.Contains(from) Or Not Unit.DollarPerUSGallon.AllUnits.Contains([to]) Then Throw New InvalidOperationException("Unit is not a liquid")
        If Double.IsNaN(value) Then Return Double.NaN
        If from.Equals([to]) Then
            Return value
        Else
            Dim LiquidCost As New VolumeLiquidCost(value, density, from)
            Return LiquidCost([to])
        End If
    End Function

    ''' <summary>
    ''' Base of the six volume-cost units; each subclass maps between its own unit and dollars per
    ''' cubic metre with one constant below.
    ''' </summary>
    Public MustInherit Class Unit
        Inherits AbstractVolumeCost.Unit

        ''' <summary>
        ''' Each constant is how many of the named volume unit make one cubic metre (1000 litres,
        ''' 264.172 US gallons, 35.3147 cubic feet and so on); FromBaseUnit divides by it and
        ''' ToBaseUnit multiplies by it.
        ''' </summary>
        Const KILOGRAM_TO_CUBIC_METER = 1D
        Const KILOGRAM_TO_CUBIC_FOOT = 35.3147D
        Const KILOGRAM_TO_LITRE = 1000D
        Const KILOGRAM_TO_USGALLON = 264.172D
        Const KILOGRAM_TO_IMPGALLON = 219.969D

        Const KILOGRAM_TO_PETROLEUM_BARREL = 6.28980952D

        ''' <summary>
        ''' One shared instance per unit; AllUnits lists these exact objects, and the Convert checks
        ''' look them up with Contains.
        ''' </summary>
        Public Shared DollarPerCubicMetre As IUnit = New mDollarPerCubicMetre()
        Public Shared DollarPerLitre As IUnit = New mDollarPerLitre()
        Public Shared DollarPerUSGallon As IUnit = New mDollarPerUSGallon()
        Public Shared DollarPerIMPGallon As IUnit = New mDollarPerIMPGallon()
        Public Shared DollarPerCubicFeet As IUnit = New mDollarPerCubicFeet()
        Public Shared DollarPerPetroleumBarrel As IUnit = New mDollarPerPetroleumBarrel()

        ''' <summary>
        ''' Builds a new list on every read. The list also holds DollarPerKilo, DollarPerPound,
        ''' DollarPerMetricTon and DollarPerShortTon, which are not declared in this class, so the
        ''' liquid check in Convert accepts those four as well.
        ''' </summary>
        Public Overrides ReadOnly Property AllUnits() As IEnumerable(Of IUnit)
            Get
                Return New List(Of IUnit) From {DollarPerKilo, DollarPerPound, DollarPerMetricTon, DollarPerShortTon, DollarPerCubicMetre, DollarPerLitre, DollarPerUSGallon, DollarPerIMPGallon, DollarPerCubicFeet, DollarPerPetroleumBarrel}
            End Get
        End Property
        Public Sub New(Symbol As String, Denotation As String)
            MyBase.New(Symbol, Denotation)
        End Sub

        ''' <summary>
        ''' Shared fields initialise in declaration order, so this line must stay below
        ''' DollarPerCubicMetre; placed above it, BaseUnit would be Nothing.
        ''' </summary>
        Public Shared BaseUnit As Unit = DollarPerCubicMetre

        ''' <summary>
        ''' The base unit itself: its factor is 1, so FromBaseUnit and ToBaseUnit return the value
        ''' unchanged.
        ''' </summary>
        Protected Class mDollarPerCubicMetre
            Inherits Unit

            Public Sub New()
                MyBase.New("$/m³", "DollarPerCubicMetre")
                ' The parameterless constructor, which the shared instances use, sets
                ' mboolUsesDensity to True; the Boolean overload lets the caller choose.
                mboolUsesDensity = True
            End Sub
            Public Sub New(ByVal UsesDensity As Boolean)
                MyBase.New("$/m³", "DollarPerCubicMetre")
                mboolUsesDensity = UsesDensity
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overrides Function FromBaseUnit(Value As Decimal) As Decimal
                ' A value that UnitUtil.IsValidNumber rejects maps to Decimal.MaxValue, the marker
                ' used throughout these conversions in place of an exception.
                If Not UnitUtil.IsValidNumber(Value) Then Return Decimal.MaxValue
                Return Value / KILOGRAM_TO_CUBIC_METER
            End Function

            ''' <summary>
            ''' Converts to this unit and then multiplies by the density read in kg/m³; for example,
            ''' 2 with a density of 800 gives 2 / 1 × 800 = 1600. ToBaseUnitDensity below reverses
            ''' it.
            ''' </summary>
            Public Overrides Function FromBaseUnitDensity(Value As Decimal, Density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then Return Decimal.MaxValue
                If Not UnitUtil.IsValidNumber(Density) Then Return Decimal.MaxValue
                Return FromBaseUnit(Value) * Density(Density.Unit.KiloPerCubicMeter)
            End Function

            Public Overrides Function ToBaseUnit(Value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then Return Decimal.MaxValue
                Return Value * KILOGRAM_TO_CUBIC_METER
            End Function

            Public Overrides Function ToBaseUnitDensity(Value As Decimal, Density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then Return Decimal.MaxValue
                If Not UnitUtil.IsValidNumber(Density) Then Return Decimal.MaxValue
                ' Divides by the density in kg/m³; a density that passes the check but reads 0
                ' makes this Decimal division throw DivideByZeroException.
                Return ToBaseUnit(Value) / Density(Density.Unit.KiloPerCubicMeter)
            End Function

        End Class
        ''' <summary>
        ''' Example: 500 in the base unit reads as 500 / 1000 = 0.5 here. With density 800,
        ''' FromBaseUnitDensity gives 0.5 × 800 = 400, and ToBaseUnitDensity(400) returns 400 × 1000
        ''' / 800 = 500.
        ''' </summary>
        Protected Class mDollarPerLitre
            Inherits Unit

            Public Sub New()
                MyBase.New("$/l", "$PerLitre")
                mboolUsesDensity = True
            End Sub
            Public Sub New(ByVal UsesDensity As Boolean)
                MyBase.New("$/l", "$PerLitre")
                mboolUsesDensity = UsesDensity
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overrides Function FromBaseUnit(Value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then Return Decimal.MaxValue
                Return Value / KILOGRAM_TO_LITRE
            End Function

            Public Overrides Function FromBaseUnitDensity(Value As Decimal, Density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then Return Decimal.MaxValue
                If Not UnitUtil.IsValidNumber(Density) Then Return Decimal.MaxValue
                Return FromBaseUnit(Value) * Density(Density.Unit.KiloPerCubicMeter)
            End Function

            Public Overrides Function ToBaseUnit(Value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then Return Decimal.MaxValue
                Return Value * KILOGRAM_TO_LITRE
            End Function

            Public Overrides Function ToBaseUnitDensity(Value As Decimal, Density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then Return Decimal.MaxValue
                If Not UnitUtil.IsValidNumber(Density) Then Return Decimal.MaxValue
                Return ToBaseUnit(Value) / Density(Density.Unit.KiloPerCubicMeter)
            End Function

        End Class

        Protected Class mDollarPerUSGallon
            Inherits Unit

            Public Sub New()
                MyBase.New("$/USgal", "Dollar per US gallon")
                mboolUsesDensity = True
            End Sub
            Public Sub New(ByVal UsesDensity As Boolean)
                MyBase.New("$/USgal", "Dollar per US gallon")
                mboolUsesDensity = UsesDensity
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property

            Public Overrides Function FromBaseUnit(Value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then Return Decimal.MaxValue
                Return Value / KILOGRAM_TO_USGALLON
            End Function

            Public Overrides Function FromBaseUnitDensity(Value As Decimal, Density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then Return Decimal.MaxValue
                If Not UnitUtil.IsValidNumber(Density) Then Return Decimal.MaxValue
                Return FromBaseUnit(Value) * Density(Density.Unit.KiloPerCubicMeter)
            End Function

            ''' <summary>
            ''' Example: 2 per US gallon becomes 2 × 264.172 = 528.344 per cubic metre.
            ''' </summary>
            Public Overrides Function ToBaseUnit(Value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then Return Decimal.MaxValue
                Return Value * KILOGRAM_TO_USGALLON
            End Function

            Public Overrides Function ToBaseUnitDensity(Value As Decimal, Density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then Return Decimal.MaxValue
                If Not UnitUtil.IsValidNumber(Density) Then Return Decimal.MaxValue
                Return ToBaseUnit(Value) / Density(Density.Unit.KiloPerCubicMeter)
            End Function


        End Class

        Protected Class mDollarPerIMPGallon
            Inherits Unit

            Public Sub New()
                MyBase.New("$/IMPgal", "Dollar per IMP gallon")
                mboolUsesDensity = True
            End Sub
            Public Sub New(ByVal UsesDensity As Boolean)
                MyBase.New("$/IMPgal", "Dollar per IMP gallon")
                mboolUsesDensity = UsesDensity
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property

            ''' <summary>
            ''' With 219.969 imperial gallons per cubic metre, 219.969 in the base unit reads as 1
            ''' here.
            ''' </summary>
            Public Overrides Function FromBaseUnit(Value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then Return Decimal.MaxValue
                Return Value / KILOGRAM_TO_IMPGALLON
            End Function

            Public Overrides Function FromBaseUnitDensity(Value As Decimal, Density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then Return Decimal.MaxValue
                If Not UnitUtil.IsValidNumber(Density) Then Return Decimal.MaxValue
                Return FromBaseUnit(Value) * Density(Density.Unit.KiloPerCubicMeter)
            End Function

            Public Overrides Function ToBaseUnit(Value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then Return Decimal.MaxValue
                Return Value * KILOGRAM_TO_IMPGALLON
            End Function

            Public Overrides Function ToBaseUnitDensity(Value As Decimal, Density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then Return Decimal.MaxValue
                If Not UnitUtil.IsValidNumber(Density) Then Return Decimal.MaxValue
                Return ToBaseUnit(Value) / Density(Density.Unit.KiloPerCubicMeter)
            End Function


        End Class
        Protected Class mDollarPerCubicFeet
            Inherits Unit

            Public Sub New()
                MyBase.New("$/cu ft", "Dollar per cubic feet")
                mboolUsesDensity = True
            End Sub
            Public Sub New(ByVal UsesDensity As Boolean)
                MyBase.New("$/cu ft", "Dollar per cubic feet")
                mboolUsesDensity = UsesDensity
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property

            Public Overrides Function FromBaseUnit(Value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then Return Decimal.MaxValue
                Return Value / KILOGRAM_TO_CUBIC_FOOT
            End Function

            Public Overrides Function FromBaseUnitDensity(Value As Decimal, Density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then Return Decimal.MaxValue
                If Not UnitUtil.IsValidNumber(Density) Then Return Decimal.MaxValue
                Return FromBaseUnit(Value) * Density(Density.Unit.KiloPerCubicMeter)
            End Function

            Public Overrides Function ToBaseUnit(Value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then Return Decimal.MaxValue
                ' Example: 10 per cubic foot becomes 10 × 35.3147 = 353.147 per cubic metre.
                Return Value * KILOGRAM_TO_CUBIC_FOOT
            End Function

            Public Overrides Function ToBaseUnitDensity(Value As Decimal, Density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then Return Decimal.MaxValue
                If Not UnitUtil.IsValidNumber(Density) Then Return Decimal.MaxValue
                Return ToBaseUnit(Value) / Density(Density.Unit.KiloPerCubicMeter)
            End Function

        End Class

        Protected Class mDollarPerPetroleumBarrel
            Inherits Unit

            Public Sub New()
                MyBase.New("$/Petroleum Barrel", "DollarPerPetroleumBarrel")
                mboolUsesDensity = True
            End Sub
            Public Sub New(ByVal UsesDensity As Boolean)
                MyBase.New("$/Petroleum Barrel", "DollarPerPetroleumBarrel")
                mboolUsesDensity = UsesDensity
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overrides Function FromBaseUnit(Value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then Return Decimal.MaxValue
                ' Example: 62.8980952 in the base unit reads as 10 per barrel.
                Return Value / KILOGRAM_TO_PETROLEUM_BARREL
            End Function

            Public Overrides Function FromBaseUnitDensity(Value As Decimal, Density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then Return Decimal.MaxValue
                If Not UnitUtil.IsValidNumber(Density) Then Return Decimal.MaxValue
                Return FromBaseUnit(Value) * Density(Density.Unit.KiloPerCubicMeter)
            End Function

            Public Overrides Function ToBaseUnit(Value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then Return Decimal.MaxValue
                Return Value * KILOGRAM_TO_PETROLEUM_BARREL
            End Function

            Public Overrides Function ToBaseUnitDensity(Value As Decimal, Density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then Return Decimal.MaxValue
                If Not UnitUtil.IsValidNumber(Density) Then Return Decimal.MaxValue
                Return ToBaseUnit(Value) / Density(Density.Unit.KiloPerCubicMeter)
            End Function

        End Class

    End Class

End Class

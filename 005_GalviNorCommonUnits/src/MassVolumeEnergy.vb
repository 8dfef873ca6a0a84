' Holds one quantity that can be read and written as a mass, a volume or an energy, keeping a
' single figure in kilograms as the base value and converting on each write and each read. Mass
' units use fixed factors. Volume units go through a Density read in kilograms per cubic metre,
' and energy units go through an enthalpie figure that works out as kilojoules per kilogram. The
' nested Unit class holds the shared unit instances, their factor constants and two flags; the
' Value property, Value(unit) and the main constructor read those flags to choose a path.
' Decimal.MaxValue is the no-value result throughout.
Imports System.Text

''' <summary>
''' Energy/Volume/Mass units
''' </summary>
''' <remarks></remarks>
Public Class MassVolumeEnergy
    Inherits AMeasure

    'static fields
    Public Const [Denotation] As String = "Mass Volume Energy"
    ''' <summary>
    ''' Stays Nothing until a constructor or the Density setter fills it. The setter treats Nothing
    ''' as the first assignment and then leaves the base value alone, because there is no earlier
    ''' reading to keep.
    ''' </summary>
    Private _density As Density = Nothing
    ''' <summary>
    ''' Zero until set. Value, Value(unit) and the main constructor apply the enthalpie only when it
    ''' is above zero. At zero or below, energy units fall back to the plain FromBaseUnit/ToBaseUnit
    ''' path.
    ''' </summary>
    Private _enthalpie As Double = 0
    ''' <summary>
    ''' Represents energy content per unit of density
    ''' </summary>
    ''' <value>Density object expresses in KiloPerCubicMeter</value>
    ''' <returns>Returns a referenced Density in KiloPerCubicMeter</returns>
    ''' <remarks>density should be set before unit if density matters</remarks>
    Public Property Density() As Density
        Get
            ' Hands back the stored object itself rather than a new one. Only an assignment
            ' through the setter below recomputes the base value from the reading in the current
            ' unit.
            Return _density
        End Get
        Set(ByVal value As Density)
            ' The quantity read in the current unit before the change. The base/proposed
            ' constructor assigns the first density, and there is no reading to keep then.
            Dim current As Decimal = If(_density Is Nothing, Decimal.MaxValue, Me.Value)

            ' The Nothing test just above has to run before this line. After it the field always
            ' holds a new object, so the first assignment could no longer be told apart from a
            ' later one.
            _density = New Density(value)

            ' Each assignment of a positive density keeps the quantity read in the current
            ' unit and converts it to the base value with the new density. For 2 litres, the
            ' base becomes 2 / 1000 × 850 = 1.7 kg at 850 kg/m³, and assigning the same
            ' density again changes nothing. A density of zero or less, or no usable reading,
            ' leaves the base value untouched.
            If Not _density Is Nothing AndAlso _density.Value > 0 AndAlso UnitUtil.IsValidNumber(current) _
                Then Me.mdecValueBaseUnit = DirectCast(mobjCurrentUnit, MassVolumeEnergy.Unit).ToBaseUnitDensity(current, _density)

        End Set
    End Property
    ''' <summary>
    ''' Unlike Density, assigning an enthalpie leaves the base value untouched, so a reading in an
    ''' energy unit moves with it. A base of 100000 kg reads 100000 × 0.000001 × 50 = 5 GJ at 50,
    ''' and 6 GJ after the enthalpie becomes 60. Mass and volume readings do not change.
    ''' </summary>
    Public Property Enthalpie() As Double
        Get
            Return _enthalpie
        End Get
        Set(ByVal value As Double)
            ' There is no range check here. A zero or negative figure is stored as given, and the
            ' positive tests in Value and Value(unit) then switch off the enthalpie path.
            _enthalpie = value
        End Set
    End Property
    ''' <summary>
    ''' Represents the value of this instance in the current unit
    ''' </summary>
    ''' <value>Can be any decimal quantity</value>
    ''' <returns>Returns a value in the current unit</returns>
    ''' <remarks></remarks>
    Public Overloads Property Value() As Decimal
        Get
            ' Reads through the Value(unit) indexer with the current unit, so every check and
            ' fallback there applies here too, including the Decimal.MaxValue no-value result.
            Return Me.Value(DirectCast(mobjCurrentUnit, MassVolumeEnergy.Unit))
        End Get
        Set(ByVal value As Decimal)
            ' The number is taken in the current unit and converted to the base (kilogram)
            ' amount the same way Value(unit) converts it back, so reading Value afterwards
            ' returns the number assigned.
            Dim u As MassVolumeEnergy.Unit = DirectCast(mobjCurrentUnit, MassVolumeEnergy.Unit)
            ' A number that IsValidNumber rejects is copied into the base value unconverted. A
            ' no-value marker assigned here therefore stays a marker instead of being scaled by a
            ' unit factor.
            If Not UnitUtil.IsValidNumber(value) Then
                Me.mdecValueBaseUnit = value
            ElseIf u.UsesDensity AndAlso _density.Value > 0 Then
                Me.mdecValueBaseUnit = u.ToBaseUnitDensity(value, _density)
            ElseIf u.UsesEnthalpie AndAlso _enthalpie > 0 Then
                Me.mdecValueBaseUnit = u.ToBaseUnitEnthalpie(value, _enthalpie)
            Else
                Me.mdecValueBaseUnit = u.ToBaseUnit(value)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Represents the value of this instance  in the unit specified by unit
    ''' </summary>
    ''' <param name="unit">A unit is required</param>
    ''' <value>This is a read only indexer</value>
    ''' <returns>Returns a value in the unit specified by unit or Decimal.MaxValue if unsuccessful</returns>
    ''' <remarks></remarks>
    Public Overloads ReadOnly Property Value(ByVal unit As MassVolumeEnergy.Unit) As Decimal
        Get
            ' A density whose own Value is Decimal.MaxValue makes every read answer no-value, mass
            ' units included. This check runs before the unit is even looked at.
            If _density.Value = Decimal.MaxValue Then Return Decimal.MaxValue

            ' A missing unit gives the no-value result instead of an exception.
            If unit Is Nothing Then Return Decimal.MaxValue

            'Chech for no value
            If mdecValueBaseUnit = Decimal.MaxValue Then Return Decimal.MaxValue

            ' Density is tried before enthalpie, and no unit in this class sets both flags.
            ' Example: a base of 1.7 kg read in cubic metres at 850 kg/m³ gives 1.7 × 1 / 850 =
            ' 0.002.
            If unit.UsesDensity AndAlso _density.Value > 0 Then Return unit.FromBaseUnitDensity(mdecValueBaseUnit, _density)

            ' Example: a base of 1 kg read in calories at an enthalpie of 50 gives 1 × 239.006 ×
            ' 50 = 11950.3. The product is formed in Double inside the unit and narrowed back to
            ' Decimal.
            If unit.UsesEnthalpie AndAlso _enthalpie > 0 Then Return unit.FromBaseUnitEnthalpie(mdecValueBaseUnit, _enthalpie)

            ' Mass units always land here, and so do volume or energy units without a positive
            ' density or enthalpie. This matches the last branch of the Value setter, so a write
            ' followed by a read in the same unit returns the number written.
            Return unit.FromBaseUnit(mdecValueBaseUnit)
        End Get

    End Property
    ''' <summary>
    ''' Represents the base unit for this measure
    ''' </summary>
    ''' <value> enthalpie unit</value>
    ''' <returns>Returns the base unit to represent the volume mass enthalpie </returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property GetBaseUnit() As AMeasure.Unit
        Get
            ' BaseUnit holds its own MKilogram instance, separate from Unit.Kilogram, although the
            ' two convert identically.
            Return MassVolumeEnergy.Unit.BaseUnit
        End Get
    End Property

    ''' <summary>
    ''' Create a new instance of MassVolumeEnergy, setting the respective mass, volume and unit
    ''' </summary>
    ''' <param name="value">Can be any decimal quantity, default is 0</param>
    ''' <param name="density">A mass volume unit is required, if no density set Nothing</param>
    ''' <param name="unit">A mass energy unit is required</param>
    Public Sub New(ByVal value As Decimal, ByVal density As Density, ByVal unit As MassVolumeEnergy.Unit, ByVal enthalpie As Double)

        ' MyBase.New runs before _density and _enthalpie are filled. The steps below overwrite
        ' mdecValueBaseUnit for volume units and for energy units with a positive enthalpie;
        ' otherwise they leave whatever MyBase.New stored.
        MyBase.New(value, unit)
        ' The field gets a Density built from the argument rather than the argument itself.
        ' Writing the field rather than the Density property means no conversion runs at this
        ' point.
        _density = New Density(density)
        _enthalpie = enthalpie

        ' Value and Value(unit) cast this field to MassVolumeEnergy.Unit, so it has to hold one of
        ' this class's units.
        mobjCurrentUnit = unit

        ' An invalid value skips every conversion below, leaving the base value as MyBase.New set
        ' it.
        If UnitUtil.IsValidNumber(value) Then

            ' Only the five volume units take this branch. Mass units fall through to the
            ' enthalpie test, which is False for them, so they get no assignment here at all.
            If unit.UsesDensity Then

                ' If the density is invalid, _density still keeps it. Only the conversion on the
                ' next lines changes course.
                If UnitUtil.IsValidNumber(_density) Then
                    mdecValueBaseUnit = unit.ToBaseUnitDensity(value, _density)
                Else
                    ' The 1000 kg/m³ is used for this one conversion and is never stored in
                    ' _density. For example, 3 m³ becomes 3 / 1 × 1000 = 3000 kg.
                    mdecValueBaseUnit = unit.ToBaseUnitDensity(value, New Density(1000, Density.Unit.KiloPerCubicMeter)) 'if density Nothing, set value for water
                End If

            Else

                If unit.UsesEnthalpie AndAlso _enthalpie > 0 Then
                    ' Like Value(unit), this branch uses the enthalpie only when it is above
                    ' zero; otherwise the base value stays as MyBase.New set it. The quotient
                    ' is computed in Double and narrowed to Decimal, and an infinite Double
                    ' cannot be narrowed.
                    mdecValueBaseUnit = unit.ToBaseUnitEnthalpie(value, _enthalpie)
                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Builds a measure from base and proposed through MyBase.New and a Density made from their two
    ''' densities. It takes the enthalpie passed in rather than one from either measure.
    ''' </summary>
    Public Sub New(ByVal base As MassVolumeEnergy, ByVal proposed As MassVolumeEnergy, ByVal enthalpie As Double)
        MyBase.New(base, proposed)
        ' This goes through the Density setter. It is the first density, so the base value left
        ' by MyBase.New stays as it is, as in the overload below, which assigns the field
        ' directly.
        Me.Density = New Density(base.Density, proposed.Density)
        ' The enthalpie is set after the density and written straight to the field, so no
        ' conversion in this constructor uses it.
        _enthalpie = enthalpie
    End Sub
    ''' <summary>
    ''' Unlike the overload above, this stores the density argument as given, not a new Density.
    ''' This instance and the caller therefore hold the same object, and no conversion runs.
    ''' </summary>
    Public Sub New(ByVal base As MassVolumeEnergy, ByVal proposed As MassVolumeEnergy, ByVal density As Density, ByVal enthalpie As Double)
        MyBase.New(base, proposed)
        _density = density
        _enthalpie = enthalpie
    End Sub

    ''' <summary>
    ''' Create a new instance of MassVolumeEnergy using an existing one
    ''' </summary>
    ''' <param name="copie">A non null copie is required</param>
    Public Sub New(ByVal copie As MassVolumeEnergy)
        ' copie(...) is the default Value(unit) indexer, read in the source's current unit. The
        ' main constructor converts that reading back, so the copy's base value is recomputed from
        ' the reading rather than copied field for field.
        Me.New(copie(DirectCast(copie.mobjCurrentUnit, MassVolumeEnergy.Unit)), copie.Density, DirectCast(copie.mobjCurrentUnit, MassVolumeEnergy.Unit), copie.Enthalpie)

        ' This replaces the Density built by the constructor with a new copy of the source's,
        ' so the new instance and the source do not share one Density.
        _density = New Density(copie.Density)
        ' The enthalpie was already passed to the main constructor; this assignment sets it again
        ' from the source.
        _enthalpie = copie.Enthalpie

    End Sub

    ''' <summary>
    ''' Creates a copy of this instance
    ''' </summary>
    ''' <returns>Returns a Object independant copy of this instance</returns>
    ''' <remarks></remarks>
    Public Overrides Function Clone() As Object
        ' The clone gets its own copy of the Density object through the copy constructor.
        ' Enthalpie is a Double and is copied by value.
        Return New MassVolumeEnergy(Me)
    End Function

    ''' <summary>
    ''' Converts a figure by building a temporary instance in the from unit with this density and
    ''' enthalpie, then reading it in the to unit. Example: 2 L at 850 kg/m³ to Kilogram gives 2 /
    ''' 1000 × 850 = 1.7. Any missing unit or density returns Decimal.MaxValue before an instance is
    ''' made.
    ''' </summary>
    Public Overloads Shared Function Convert(ByVal value As Decimal, ByVal from As MassVolumeEnergy.Unit, ByVal [to] As MassVolumeEnergy.Unit, ByVal density As Density, ByVal enthalpie As Double) As Decimal
        If from Is Nothing Then Return Decimal.MaxValue
        If density Is Nothing Then Return Decimal.MaxValue
        If [to] Is Nothing Then Return Decimal.MaxValue

        ' Indexing the new instance with [to] goes through Value(unit), so all of its fallbacks
        ' and no-value results apply here.
        Return (New MassVolumeEnergy(value, density, from, enthalpie))([to])

    End Function

    ''' <summary>
    ''' Double counterpart of the overload above, with two different no-value answers. A missing
    ''' argument gives Decimal.MaxValue converted to Double, while a conversion that yields no value
    ''' gives Double.NaN.
    ''' </summary>
    Public Overloads Shared Function Convert(ByVal value As Double, ByVal from As MassVolumeEnergy.Unit, ByVal [to] As MassVolumeEnergy.Unit, ByVal density As Density, ByVal enthalpie As Double) As Double
        If from Is Nothing Then Return CDbl(Decimal.MaxValue)
        If density Is Nothing Then Return CDbl(Decimal.MaxValue)
        If [to] Is Nothing Then Return CDbl(Decimal.MaxValue)

        Dim x As Decimal
        ' NaN has no Decimal form, so the no-value marker takes its place before the instance is
        ' built.
        If Double.IsNaN(value) Then
            x = Decimal.MaxValue
        Else
            ' The Decimal(Double) constructor throws OverflowException for infinities and for
            ' magnitudes beyond Decimal's range.
            x = New Decimal(value)
        End If

        Dim m As New MassVolumeEnergy(x, density, from, enthalpie)

        ' The test reads the instance in the from unit. Only a Decimal.MaxValue reading there
        ' turns into NaN; otherwise the reading in [to] is returned.
        If m.Value = Decimal.MaxValue Then
            Return Double.NaN
        Else
            Return Decimal.ToDouble(m([to]))
        End If


    End Function

    ''' <summary>
    ''' Represents units of mass, volume and energy
    ''' </summary>
    ''' <remarks></remarks>
    Public MustInherit Class Unit
        Inherits AMeasure.Unit

        'class fields
        Private _usesDensity As Boolean = False
        ''' <summary>
        ''' Both flags start False and are set in each nested unit's constructor. MassVolumeEnergy
        ''' reads them through UsesDensity and UsesEnthalpie to choose a conversion path. Mass units
        ''' leave both False, volume units set only _usesDensity, and energy units set only
        ''' _usesEnthalpie.
        ''' </summary>
        Private _usesEnthalpie As Boolean = False

        Public Const [DefaultUnitsListIndex] As Integer = 1
        ''' <summary>
        ''' Represents base unit for this type
        ''' </summary>
        ''' <remarks></remarks>
        Public Shared BaseUnit As MassVolumeEnergy.Unit = New MKilogram

        ''' <summary>
        ''' Kilogram is a separate MKilogram from BaseUnit, so comparing the two by reference finds
        ''' them different even though both convert alike.
        ''' </summary>
        Public Shared Kilogram As MassVolumeEnergy.Unit = New MKilogram
        Public Shared MetricTon As MassVolumeEnergy.Unit = New MMetricTon
        Public Shared ShortTon As MassVolumeEnergy.Unit = New MShortTon
        Public Shared Pound As MassVolumeEnergy.Unit = New MPound

        ''' <summary>
        ''' These five volume units convert through density. The main constructor falls back to 1000
        ''' kg/m³ for them when its density is invalid.
        ''' </summary>
        Public Shared CubicMeter As MassVolumeEnergy.Unit = New MCubicMetre
        Public Shared CubicFoot As MassVolumeEnergy.Unit = New MCubicFoot
        Public Shared Litre As MassVolumeEnergy.Unit = New MLitre
        Public Shared USGallon As MassVolumeEnergy.Unit = New MUSGallon
        Public Shared IMPGallon As MassVolumeEnergy.Unit = New MIMPGallon

        ''' <summary>
        ''' These nine energy units convert through enthalpie, and only when it is above zero.
        ''' </summary>
        Public Shared GigaJoule As MassVolumeEnergy.Unit = New MGigaJoule
        Public Shared MegaJoule As MassVolumeEnergy.Unit = New MMegaJoule
        Public Shared KiloJoule As MassVolumeEnergy.Unit = New MKiloJoule
        Public Shared KiloCalorie As MassVolumeEnergy.Unit = New MKiloCalorie
        Public Shared Calorie As MassVolumeEnergy.Unit = New MCalorie
        Public Shared MillionBritishThermalUnit As MassVolumeEnergy.Unit = New MMillionBritishThermalUnit
        Public Shared BritishThermalUnit As MassVolumeEnergy.Unit = New MBritishThermalUnit
        Public Shared MegawattHour As MassVolumeEnergy.Unit = New MMegawattHour
        Public Shared KilowattHour As MassVolumeEnergy.Unit = New MKIlowattHour

        'class constants
        Friend Const KILOGRAM_TO_POUND As Decimal = 2.2046D
        ''' <summary>
        ''' Mass factors are units per kilogram. FromBaseUnit multiplies by them and ToBaseUnit
        ''' divides, so 1500 kg reads as 1.5 tonne and 10 kg as 22.046 lb.
        ''' </summary>
        Friend Const KILOGRAM_TO_METRIC_TON As Decimal = 0.001D
        Friend Const KILOGRAM_TO_SHORT_TON As Decimal = 0.001102311D

        ''' <summary>
        ''' Volume factors are units per cubic metre, which is why the cubic-metre factor is 1.
        ''' ToBaseUnit divides by the factor to reach cubic metres, and the density step then
        ''' multiplies by kilograms per cubic metre to reach kilograms.
        ''' </summary>
        Friend Const KILOGRAM_TO_CUBIC_METER As Decimal = 1D
        Friend Const KILOGRAM_TO_CUBIC_FOOT As Decimal = 35.3147D
        Friend Const KILOGRAM_TO_LITRE As Decimal = 1000D
        Friend Const KILOGRAM_TO_USGALLON As Decimal = 264.172D
        Friend Const KILOGRAM_TO_IMPGALLON As Decimal = 219.969D

        ''' <summary>
        ''' Energy factors are taken against the kilojoule, whose factor is 1. The enthalpie
        ''' multiplied in after FromBaseUnit therefore works out as kilojoules per kilogram: 100 kg
        ''' at 50 reads 5000 kJ, or 0.005 GJ.
        ''' </summary>
        Friend Const KILOGRAM_TO_GIGAJOULE As Decimal = 0.000001D
        Friend Const KILOGRAM_TO_MEGAJOULE As Decimal = 0.001D
        Friend Const KILOGRAM_TO_KILOJOULE As Decimal = 1D
        Friend Const KILOGRAM_TO_CALORIE As Decimal = 239.006D
        Friend Const KILOGRAM_TO_KILOCALORIE As Decimal = 0.239006D
        Friend Const KILOGRAM_TO_BTU As Decimal = 0.947817D
        Friend Const KILOGRAM_TO_MMBTU As Decimal = 0.000000947817D
        Friend Const KILOGRAM_TO_MWH As Decimal = 0.000000277778D
        Friend Const KILOGRAM_TO_KWH As Decimal = 0.000277778D

        'class properties
        Public ReadOnly Property UsesDensity() As Boolean
            Get
                Return _usesDensity
            End Get
        End Property
        ''' <summary>
        ''' No unit here sets both flags. MassVolumeEnergy tests UsesDensity first, so density would
        ''' win if a unit ever did.
        ''' </summary>
        Public ReadOnly Property UsesEnthalpie() As Boolean
            Get
                Return _usesEnthalpie
            End Get
        End Property
        'class constructor
        Private Sub New(ByVal symbol As String, ByVal denotation As String, Optional ByVal decimalPrecision As Integer = 0)
            ' The constructor is Private, so only classes nested in Unit can derive from it. That
            ' limits the units to the ones declared in this class.
            MyBase.New(symbol, denotation)
            ' Every unit here ends up with a bonus of 0: MKilogram passes 0 explicitly and the
            ' others take the default.
            mintDecimalPrecisionBonus = decimalPrecision
        End Sub

        Public Overrides ReadOnly Property AllUnits() As System.Collections.Generic.IEnumerable(Of GalviNor.Common.Units.IUnit)
            Get

                ' Builds a new list on each read, so a change to one list does not reach the next.
                ' It holds the 18 shared units in the order mass, volume, energy; the separate
                ' BaseUnit instance is not in it.
                Return New List(Of IUnit) From {
                    MassVolumeEnergy.Unit.Kilogram,
                    MassVolumeEnergy.Unit.MetricTon,
                    MassVolumeEnergy.Unit.ShortTon,
                    MassVolumeEnergy.Unit.Pound,
                    MassVolumeEnergy.Unit.CubicMeter,
                    MassVolumeEnergy.Unit.CubicFoot,
                    MassVolumeEnergy.Unit.Litre,
                    MassVolumeEnergy.Unit.USGallon,
                    MassVolumeEnergy.Unit.IMPGallon,
                    MassVolumeEnergy.Unit.GigaJoule,
                    MassVolumeEnergy.Unit.MegaJoule,
                    MassVolumeEnergy.Unit.KiloJoule,
                    MassVolumeEnergy.Unit.KiloCalorie,
                    MassVolumeEnergy.Unit.Calorie,
                    MassVolumeEnergy.Unit.MillionBritishThermalUnit,
                    MassVolumeEnergy.Unit.BritishThermalUnit,
                    MassVolumeEnergy.Unit.MegawattHour,
                    MassVolumeEnergy.Unit.KilowattHour
                    }
            End Get
        End Property

        'Represent the unit kilogram
        Protected Class MKilogram
            Inherits MassVolumeEnergy.Unit
            ''' <summary>
            ''' Kilogram is the base unit. Each of its conversions returns a valid input unchanged
            ''' and leaves both flags False.
            ''' </summary>
            Public Sub New()
                MyBase.New("kg", "Kilogram", 0)
                _usesDensity = False
                _usesEnthalpie = False
            End Sub

            ''' <summary>
            ''' Grouping throws NotImplementedException for every index, and this holds for every
            ''' unit in this class.
            ''' </summary>
            Public Overrides ReadOnly Property Grouping(ByVal index As Integer) As System.Collections.Generic.IEnumerable(Of IUnit)
                Get
                    Throw New System.NotImplementedException
                End Get
            End Property

            Public Overrides ReadOnly Property MeasurementSystem() As GalviNor.Common.Units.enumMeasurementSystem
                Get
                    Return GalviNor.Common.Units.enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overrides Function FromBaseUnit(ByVal value As Decimal) As Decimal
                ' An invalid number becomes Decimal.MaxValue; a valid one is already in kilograms.
                If Not UnitUtil.IsValidNumber(value) Then Return Decimal.MaxValue
                Return value
            End Function
            Public Overrides Function ToBaseUnit(ByVal value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(value) Then Return Decimal.MaxValue
                Return value
            End Function

            ''' <summary>
            ''' The density is only checked for validity, since a figure in kilograms needs no
            ''' density. An invalid density still makes the result Decimal.MaxValue.
            ''' </summary>
            Public Overrides Function FromBaseUnitDensity(ByVal value As Decimal, ByVal density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(value) Then Return Decimal.MaxValue
                If Not UnitUtil.IsValidNumber(density) Then Return Decimal.MaxValue
                Return FromBaseUnit(value)
            End Function
            ''' <summary>
            ''' Like the method above, this ignores a valid density and returns ToBaseUnit(value),
            ''' the input itself.
            ''' </summary>
            Public Overrides Function ToBaseUnitDensity(ByVal value As Decimal, ByVal density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(value) Then Return Decimal.MaxValue
                If Not UnitUtil.IsValidNumber(density) Then Return Decimal.MaxValue
                Return ToBaseUnit(value)
            End Function

            ''' <summary>
            ''' Mass units have no enthalpie conversion. Value and Value(unit) reach these methods
            ''' only when UsesEnthalpie is True, which it is not for this unit.
            ''' </summary>
            Public Overrides Function FromBaseUnitEnthalpie(ByVal value As Decimal, enthalpie As Double) As Decimal
                Throw New System.NotImplementedException
            End Function
            Public Overrides Function ToBaseUnitEnthalpie(ByVal value As Decimal, enthalpie As Double) As Decimal
                Throw New System.NotImplementedException
            End Function

        End Class
        'Represent the unit Metric ton
        Protected Class MMetricTon
            Inherits MassVolumeEnergy.Unit
            ''' <summary>
            ''' Converts by the fixed factor KILOGRAM_TO_METRIC_TON and uses neither density nor
            ''' enthalpie.
            ''' </summary>
            Public Sub New()
                MyBase.New("tonne", "MetricTon")
                _usesDensity = False
                _usesEnthalpie = False
            End Sub

            Public Overrides ReadOnly Property Grouping(ByVal index As Integer) As System.Collections.Generic.IEnumerable(Of IUnit)
                Get
                    Throw New System.NotImplementedException
                End Get
            End Property

            Public Overrides ReadOnly Property MeasurementSystem() As GalviNor.Common.Units.enumMeasurementSystem
                Get
                    Return GalviNor.Common.Units.enumMeasurementSystem.Metric
                End Get
            End Property
            Public Overrides Function FromBaseUnit(ByVal value As Decimal) As Decimal
                ' For example, 1500 kg × 0.001 = 1.5 tonne. There is no validity check before the
                ' multiplication.
                Return value * MassVolumeEnergy.Unit.KILOGRAM_TO_METRIC_TON
            End Function
            Public Overrides Function ToBaseUnit(ByVal value As Decimal) As Decimal
                ' Dividing by 0.001 turns 1.5 tonne back into 1500 kg.
                Return value / MassVolumeEnergy.Unit.KILOGRAM_TO_METRIC_TON
            End Function

            ''' <summary>
            ''' The density is validated but not used, so a valid call gives the same result as
            ''' FromBaseUnit(value).
            ''' </summary>
            Public Overrides Function FromBaseUnitDensity(ByVal value As Decimal, ByVal density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(value) Then Return Decimal.MaxValue
                If Not UnitUtil.IsValidNumber(density) Then Return Decimal.MaxValue
                Return FromBaseUnit(value)
            End Function
            ''' <summary>
            ''' The density is validated and then ignored, so a valid call gives ToBaseUnit(value):
            ''' 1.5 tonne becomes 1500 kg.
            ''' </summary>
            Public Overrides Function ToBaseUnitDensity(ByVal value As Decimal, ByVal density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(value) Then Return Decimal.MaxValue
                If Not UnitUtil.IsValidNumber(density) Then Return Decimal.MaxValue
                Return ToBaseUnit(value)
            End Function

            ''' <summary>
            ''' Mass units carry no enthalpie conversion; both methods throw
            ''' NotImplementedException.
            ''' </summary>
            Public Overrides Function FromBaseUnitEnthalpie(ByVal value As Decimal, enthalpie As Double) As Decimal
                Throw New System.NotImplementedException
            End Function
            Public Overrides Function ToBaseUnitEnthalpie(ByVal value As Decimal, enthalpie As Double) As Decimal
                Throw New System.NotImplementedException
            End Function

        End Class
        'Represent the unit Short ton
        Protected Class MShortTon
            Inherits MassVolumeEnergy.Unit
            ''' <summary>
            ''' Converts by KILOGRAM_TO_SHORT_TON, with both flags False.
            ''' </summary>
            Public Sub New()
                MyBase.New("ton", "ShortTon")
                _usesDensity = False
                _usesEnthalpie = False
            End Sub

            Public Overrides ReadOnly Property Grouping(ByVal index As Integer) As System.Collections.Generic.IEnumerable(Of IUnit)
                Get
                    Throw New System.NotImplementedException
                End Get
            End Property

            Public Overrides ReadOnly Property MeasurementSystem() As GalviNor.Common.Units.enumMeasurementSystem
                Get
                    Return GalviNor.Common.Units.enumMeasurementSystem.Imperial
                End Get
            End Property
            Public Overrides Function FromBaseUnit(ByVal value As Decimal) As Decimal
                ' For example, 1000 kg × 0.001102311 = 1.102311 ton.
                Return value * MassVolumeEnergy.Unit.KILOGRAM_TO_SHORT_TON
            End Function
            Public Overrides Function ToBaseUnit(ByVal value As Decimal) As Decimal
                ' Dividing by the same factor turns 1.102311 ton back into 1000 kg.
                Return value / MassVolumeEnergy.Unit.KILOGRAM_TO_SHORT_TON
            End Function

            Public Overrides Function FromBaseUnitDensity(ByVal value As Decimal, ByVal density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(value) Then Return Decimal.MaxValue
                If Not UnitUtil.IsValidNumber(density) Then Return Decimal.MaxValue
                Return FromBaseUnit(value)
            End Function
            ''' <summary>
            ''' A valid density is checked and then ignored, so the result equals ToBaseUnit(value).
            ''' </summary>
            Public Overrides Function ToBaseUnitDensity(ByVal value As Decimal, ByVal density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(value) Then Return Decimal.MaxValue
                If Not UnitUtil.IsValidNumber(density) Then Return Decimal.MaxValue
                Return ToBaseUnit(value)
            End Function

            Public Overrides Function FromBaseUnitEnthalpie(ByVal value As Decimal, enthalpie As Double) As Decimal
                Throw New System.NotImplementedException
            End Function
            Public Overrides Function ToBaseUnitEnthalpie(ByVal value As Decimal, enthalpie As Double) As Decimal
                Throw New System.NotImplementedException
            End Function

        End Class
        'Represent the unit Pound
        Protected Class MPound
            Inherits MassVolumeEnergy.Unit
            ''' <summary>
            ''' Converts by KILOGRAM_TO_POUND, with both flags False.
            ''' </summary>
            Public Sub New()
                MyBase.New("lb", "Pound")
                _usesDensity = False
                _usesEnthalpie = False
            End Sub

            Public Overrides ReadOnly Property Grouping(ByVal index As Integer) As System.Collections.Generic.IEnumerable(Of IUnit)
                Get
                    Throw New System.NotImplementedException
                End Get
            End Property

            Public Overrides ReadOnly Property MeasurementSystem() As GalviNor.Common.Units.enumMeasurementSystem
                Get
                    Return GalviNor.Common.Units.enumMeasurementSystem.Imperial
                End Get
            End Property
            Public Overrides Function FromBaseUnit(ByVal value As Decimal) As Decimal
                ' For example, 10 kg × 2.2046 = 22.046 lb.
                Return value * MassVolumeEnergy.Unit.KILOGRAM_TO_POUND
            End Function
            Public Overrides Function ToBaseUnit(ByVal value As Decimal) As Decimal
                ' Dividing by 2.2046 turns 22.046 lb back into 10 kg.
                Return value / MassVolumeEnergy.Unit.KILOGRAM_TO_POUND
            End Function

            Public Overrides Function FromBaseUnitDensity(ByVal value As Decimal, ByVal density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(value) Then Return Decimal.MaxValue
                If Not UnitUtil.IsValidNumber(density) Then Return Decimal.MaxValue
                Return FromBaseUnit(value)
            End Function
            ''' <summary>
            ''' A valid density is checked and then ignored, so the result equals ToBaseUnit(value).
            ''' </summary>
            Public Overrides Function ToBaseUnitDensity(ByVal value As Decimal, ByVal density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(value) Then Return Decimal.MaxValue
                If Not UnitUtil.IsValidNumber(density) Then Return Decimal.MaxValue
                Return ToBaseUnit(value)
            End Function

            ''' <summary>
            ''' Mass units carry no enthalpie conversion; both methods throw
            ''' NotImplementedException.
            ''' </summary>
            Public Overrides Function FromBaseUnitEnthalpie(ByVal value As Decimal, enthalpie As Double) As Decimal
                Throw New System.NotImplementedException
            End Function
            Public Overrides Function ToBaseUnitEnthalpie(ByVal value As Decimal, enthalpie As Double) As Decimal
                Throw New System.NotImplementedException
            End Function

        End Class

        'Represent the unit Cubic Meter
        Protected Class MCubicMetre
            Inherits MassVolumeEnergy.Unit
            ''' <summary>
            ''' A volume unit: UsesDensity is True, so MassVolumeEnergy converts it through the
            ''' density methods whenever the density is positive.
            ''' </summary>
            Public Sub New()
                MyBase.New("m³", "CubicMeter")
                _usesDensity = True
                _usesEnthalpie = False
            End Sub

            Public Overrides ReadOnly Property Grouping(ByVal index As Integer) As System.Collections.Generic.IEnumerable(Of IUnit)
                Get
                    Throw New System.NotImplementedException
                End Get
            End Property

            Public Overrides ReadOnly Property MeasurementSystem() As GalviNor.Common.Units.enumMeasurementSystem
                Get
                    Return GalviNor.Common.Units.enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overrides Function FromBaseUnit(ByVal value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(value) Then Return Decimal.MaxValue
                ' Without a density the base figure is read directly as cubic metres. The factor
                ' of 1 leaves it unchanged.
                Return value * MassVolumeEnergy.Unit.KILOGRAM_TO_CUBIC_METER
            End Function
            Public Overrides Function ToBaseUnit(ByVal value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(value) Then Return Decimal.MaxValue
                Return value / MassVolumeEnergy.Unit.KILOGRAM_TO_CUBIC_METER
            End Function

            Public Overrides Function FromBaseUnitDensity(ByVal value As Decimal, ByVal density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(value) Then Return Decimal.MaxValue
                If Not UnitUtil.IsValidNumber(density) Then Return Decimal.MaxValue
                ' Example: a base of 1.7 kg at 850 kg/m³ gives 1.7 × 1 / 850 = 0.002 m³. The
                ' density is always read in KiloPerCubicMeter, whatever unit it was made in.
                Return FromBaseUnit(value) / density(Density.Unit.KiloPerCubicMeter)
            End Function
            Public Overrides Function ToBaseUnitDensity(ByVal value As Decimal, ByVal density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(value) Then Return Decimal.MaxValue
                If Not UnitUtil.IsValidNumber(density) Then Return Decimal.MaxValue
                ' The reverse: 0.002 m³ × 850 gives 1.7 kg.
                Return ToBaseUnit(value) * density(Density.Unit.KiloPerCubicMeter)
            End Function

            ''' <summary>
            ''' Volume units carry no enthalpie conversion; both methods throw
            ''' NotImplementedException.
            ''' </summary>
            Public Overrides Function FromBaseUnitEnthalpie(ByVal value As Decimal, enthalpie As Double) As Decimal
                Throw New System.NotImplementedException
            End Function
            Public Overrides Function ToBaseUnitEnthalpie(ByVal value As Decimal, enthalpie As Double) As Decimal
                Throw New System.NotImplementedException
            End Function

        End Class
        'Represent the unit Cubic foot
        Protected Class MCubicFoot
            Inherits MassVolumeEnergy.Unit
            ''' <summary>
            ''' A volume unit whose factor is cubic feet per cubic metre; UsesDensity is True.
            ''' </summary>
            Public Sub New()
                MyBase.New("ft³", "CubicFoot")
                _usesDensity = True
                _usesEnthalpie = False
            End Sub

            Public Overrides ReadOnly Property Grouping(ByVal index As Integer) As System.Collections.Generic.IEnumerable(Of IUnit)
                Get
                    Throw New System.NotImplementedException
                End Get
            End Property

            Public Overrides ReadOnly Property MeasurementSystem() As GalviNor.Common.Units.enumMeasurementSystem
                Get
                    Return GalviNor.Common.Units.enumMeasurementSystem.Imperial
                End Get
            End Property

            Public Overrides Function FromBaseUnit(ByVal value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(value) Then Return Decimal.MaxValue
                Return value * MassVolumeEnergy.Unit.KILOGRAM_TO_CUBIC_FOOT
            End Function
            Public Overrides Function ToBaseUnit(ByVal value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(value) Then Return Decimal.MaxValue
                Return value / MassVolumeEnergy.Unit.KILOGRAM_TO_CUBIC_FOOT
            End Function

            Public Overrides Function FromBaseUnitDensity(ByVal value As Decimal, ByVal density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(value) Then Return Decimal.MaxValue
                If Not UnitUtil.IsValidNumber(density) Then Return Decimal.MaxValue
                ' Example: 48.14 kg at 850 kg/m³ gives 48.14 × 35.3147 / 850 ≈ 2 ft³.
                Return FromBaseUnit(value) / density(Density.Unit.KiloPerCubicMeter)
            End Function
            Public Overrides Function ToBaseUnitDensity(ByVal value As Decimal, ByVal density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(value) Then Return Decimal.MaxValue
                If Not UnitUtil.IsValidNumber(density) Then Return Decimal.MaxValue
                ' The reverse: 2 ft³ is 2 / 35.3147 ≈ 0.05663 m³, and × 850 ≈ 48.14 kg.
                Return ToBaseUnit(value) * density(Density.Unit.KiloPerCubicMeter)
            End Function

            Public Overrides Function FromBaseUnitEnthalpie(ByVal value As Decimal, enthalpie As Double) As Decimal
                Throw New System.NotImplementedException
            End Function
            Public Overrides Function ToBaseUnitEnthalpie(ByVal value As Decimal, enthalpie As Double) As Decimal
                Throw New System.NotImplementedException
            End Function

        End Class
        'Represent the unit Litre
        Protected Class MLitre
            Inherits MassVolumeEnergy.Unit

            ''' <summary>
            ''' A volume unit with a factor of 1000 litres per cubic metre; UsesDensity is True.
            ''' </summary>
            Public Sub New()
                MyBase.New("L", "Litre")
                _usesDensity = True
                _usesEnthalpie = False
            End Sub

            Public Overrides ReadOnly Property Grouping(ByVal index As Integer) As System.Collections.Generic.IEnumerable(Of IUnit)
                Get
                    Throw New System.NotImplementedException
                End Get
            End Property

            Public Overrides ReadOnly Property MeasurementSystem() As GalviNor.Common.Units.enumMeasurementSystem
                Get
                    Return GalviNor.Common.Units.enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overrides Function FromBaseUnit(ByVal value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(value) Then Return Decimal.MaxValue
                Return value * MassVolumeEnergy.Unit.KILOGRAM_TO_LITRE
            End Function
            Public Overrides Function ToBaseUnit(ByVal value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(value) Then Return Decimal.MaxValue
                Return value / MassVolumeEnergy.Unit.KILOGRAM_TO_LITRE
            End Function

            Public Overrides Function FromBaseUnitDensity(ByVal value As Decimal, ByVal density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(value) Then Return Decimal.MaxValue
                If Not UnitUtil.IsValidNumber(density) Then Return Decimal.MaxValue
                ' Example: 500 kg at 1000 kg/m³ gives 500 × 1000 / 1000 = 500 L.
                Return FromBaseUnit(value) / density(Density.Unit.KiloPerCubicMeter)
            End Function
            Public Overrides Function ToBaseUnitDensity(ByVal value As Decimal, ByVal density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(value) Then Return Decimal.MaxValue
                If Not UnitUtil.IsValidNumber(density) Then Return Decimal.MaxValue
                ' The reverse: 500 L / 1000 = 0.5 m³, and × 1000 = 500 kg.
                Return ToBaseUnit(value) * density(Density.Unit.KiloPerCubicMeter)
            End Function

            Public Overrides Function FromBaseUnitEnthalpie(ByVal value As Decimal, enthalpie As Double) As Decimal
                Throw New System.NotImplementedException
            End Function
            Public Overrides Function ToBaseUnitEnthalpie(ByVal value As Decimal, enthalpie As Double) As Decimal
                Throw New System.NotImplementedException
            End Function

        End Class
        'Represent for US Gallon
        Protected Class MUSGallon
            Inherits MassVolumeEnergy.Unit
            ''' <summary>
            ''' A volume unit using KILOGRAM_TO_USGALLON as gallons per cubic metre; UsesDensity is
            ''' True.
            ''' </summary>
            Public Sub New()
                MyBase.New("US gal", "US Gallon")
                _usesDensity = True
                _usesEnthalpie = False
            End Sub

            Public Overrides ReadOnly Property Grouping(ByVal index As Integer) As System.Collections.Generic.IEnumerable(Of IUnit)
                Get
                    Throw New System.NotImplementedException
                End Get
            End Property

            Public Overrides ReadOnly Property MeasurementSystem() As GalviNor.Common.Units.enumMeasurementSystem
                Get
                    Return GalviNor.Common.Units.enumMeasurementSystem.Imperial
                End Get
            End Property

            Public Overrides Function FromBaseUnit(ByVal value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(value) Then Return Decimal.MaxValue
                Return value * MassVolumeEnergy.Unit.KILOGRAM_TO_USGALLON
            End Function
            Public Overrides Function ToBaseUnit(ByVal value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(value) Then Return Decimal.MaxValue
                Return value / MassVolumeEnergy.Unit.KILOGRAM_TO_USGALLON
            End Function

            Public Overrides Function FromBaseUnitDensity(ByVal value As Decimal, ByVal density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(value) Then Return Decimal.MaxValue
                If Not UnitUtil.IsValidNumber(density) Then Return Decimal.MaxValue
                ' Example: 1000 kg at 800 kg/m³ gives 1000 × 264.172 / 800 = 330.215 US gal.
                Return FromBaseUnit(value) / density(Density.Unit.KiloPerCubicMeter)
            End Function
            Public Overrides Function ToBaseUnitDensity(ByVal value As Decimal, ByVal density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(value) Then Return Decimal.MaxValue
                If Not UnitUtil.IsValidNumber(density) Then Return Decimal.MaxValue
                ' The reverse: 330.215 / 264.172 = 1.25 m³, and × 800 = 1000 kg.
                Return ToBaseUnit(value) * density(Density.Unit.KiloPerCubicMeter)
            End Function

            Public Overrides Function FromBaseUnitEnthalpie(ByVal value As Decimal, enthalpie As Double) As Decimal
                Throw New System.NotImplementedException
            End Function
            Public Overrides Function ToBaseUnitEnthalpie(ByVal value As Decimal, enthalpie As Double) As Decimal
                Throw New System.NotImplementedException
            End Function

        End Class
        'Represent the unit IMP Gallon
        Protected Class MIMPGallon
            Inherits MassVolumeEnergy.Unit
            ''' <summary>
            ''' A volume unit using KILOGRAM_TO_IMPGALLON as gallons per cubic metre; UsesDensity is
            ''' True.
            ''' </summary>
            Public Sub New()
                MyBase.New("IMP gal", "IMP Gallon")
                _usesDensity = True
                _usesEnthalpie = False
            End Sub

            Public Overrides ReadOnly Property Grouping(ByVal index As Integer) As System.Collections.Generic.IEnumerable(Of IUnit)
                Get
                    Throw New System.NotImplementedException
                End Get
            End Property

            Public Overrides ReadOnly Property MeasurementSystem() As GalviNor.Common.Units.enumMeasurementSystem
                Get
                    Return GalviNor.Common.Units.enumMeasurementSystem.Imperial
                End Get
            End Property

            Public Overrides Function FromBaseUnit(ByVal value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(value) Then Return Decimal.MaxValue
                Return value * MassVolumeEnergy.Unit.KILOGRAM_TO_IMPGALLON
            End Function
            Public Overrides Function ToBaseUnit(ByVal value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(value) Then Return Decimal.MaxValue
                Return value / MassVolumeEnergy.Unit.KILOGRAM_TO_IMPGALLON
            End Function

            Public Overrides Function FromBaseUnitDensity(ByVal value As Decimal, ByVal density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(value) Then Return Decimal.MaxValue
                If Not UnitUtil.IsValidNumber(density) Then Return Decimal.MaxValue
                ' Example: 45.46 kg at 1000 kg/m³ gives 45.46 × 219.969 / 1000 ≈ 10 IMP gal.
                Return FromBaseUnit(value) / density(Density.Unit.KiloPerCubicMeter)
            End Function
            Public Overrides Function ToBaseUnitDensity(ByVal value As Decimal, ByVal density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(value) Then Return Decimal.MaxValue
                If Not UnitUtil.IsValidNumber(density) Then Return Decimal.MaxValue
                ' The reverse: 10 IMP gal is 10 / 219.969 ≈ 0.04546 m³, and × 1000 ≈ 45.46 kg.
                Return ToBaseUnit(value) * density(Density.Unit.KiloPerCubicMeter)
            End Function

            Public Overrides Function FromBaseUnitEnthalpie(ByVal value As Decimal, enthalpie As Double) As Decimal
                Throw New System.NotImplementedException
            End Function
            Public Overrides Function ToBaseUnitEnthalpie(ByVal value As Decimal, enthalpie As Double) As Decimal
                Throw New System.NotImplementedException
            End Function

        End Class

        'Represent the unit GigaJoule
        Protected Class MGigaJoule
            Inherits MassVolumeEnergy.Unit
            ''' <summary>
            ''' An energy unit: UsesEnthalpie is True, so MassVolumeEnergy uses the enthalpie
            ''' methods when the enthalpie is above zero. Its density methods throw.
            ''' </summary>
            Public Sub New()
                MyBase.New("GJ", "GigaJoule")
                _usesDensity = False
                _usesEnthalpie = True

            End Sub

            Public Overrides ReadOnly Property Grouping(ByVal index As Integer) As System.Collections.Generic.IEnumerable(Of IUnit)
                Get
                    Throw New System.NotImplementedException
                End Get
            End Property

            Public Overrides ReadOnly Property MeasurementSystem() As GalviNor.Common.Units.enumMeasurementSystem
                Get
                    Return GalviNor.Common.Units.enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overrides Function FromBaseUnit(ByVal value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(value) Then Return Decimal.MaxValue
                ' Without an enthalpie the base figure is treated as kilojoules: 5000000 ×
                ' 0.000001 = 5 GJ.
                Return value * MassVolumeEnergy.Unit.KILOGRAM_TO_GIGAJOULE
            End Function
            Public Overrides Function ToBaseUnit(ByVal value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(value) Then Return Decimal.MaxValue
                Return value / MassVolumeEnergy.Unit.KILOGRAM_TO_GIGAJOULE
            End Function

            ''' <summary>
            ''' Energy units carry no density conversion. Value and Value(unit) call these methods
            ''' only for units whose UsesDensity is True.
            ''' </summary>
            Public Overrides Function FromBaseUnitDensity(ByVal value As Decimal, ByVal density As Density) As Decimal
                Throw New System.NotImplementedException
            End Function
            Public Overrides Function ToBaseUnitDensity(ByVal value As Decimal, ByVal density As Density) As Decimal
                Throw New System.NotImplementedException
            End Function

            Public Overrides Function FromBaseUnitEnthalpie(ByVal value As Decimal, enthalpie As Double) As Decimal
                If Not UnitUtil.IsValidNumber(value) Then Return Decimal.MaxValue
                If Not UnitUtil.IsValidNumber(enthalpie) Then Return Decimal.MaxValue
                ' FromBaseUnit scales the kilograms, and multiplying by the enthalpie gives
                ' gigajoules: 100000 kg × 0.000001 × 50 = 5 GJ. The Double product is narrowed to
                ' Decimal on return.
                Return System.Convert.ToDouble(FromBaseUnit(value)) * enthalpie
            End Function
            Public Overrides Function ToBaseUnitEnthalpie(ByVal value As Decimal, enthalpie As Double) As Decimal
                If Not UnitUtil.IsValidNumber(value) Then Return Decimal.MaxValue
                If Not UnitUtil.IsValidNumber(enthalpie) Then Return Decimal.MaxValue
                ' The reverse: 5 / 0.000001 = 5000000, and / 50 = 100000 kg. The division is done
                ' in Double, so a zero enthalpie yields infinity rather than a
                ' DivideByZeroException.
                Return System.Convert.ToDouble(ToBaseUnit(value)) / enthalpie
            End Function
        End Class
        'Represent the unit Megajoule
        Protected Class MMegaJoule
            Inherits MassVolumeEnergy.Unit
            ''' <summary>
            ''' An energy unit with a factor of 0.001 against the kilojoule; UsesEnthalpie is True.
            ''' </summary>
            Public Sub New()
                MyBase.New("MJ", "MegaJoule")
                _usesDensity = False
                _usesEnthalpie = True

            End Sub

            Public Overrides ReadOnly Property Grouping(ByVal index As Integer) As System.Collections.Generic.IEnumerable(Of IUnit)
                Get
                    Throw New System.NotImplementedException
                End Get
            End Property

            Public Overrides ReadOnly Property MeasurementSystem() As GalviNor.Common.Units.enumMeasurementSystem
                Get
                    Return GalviNor.Common.Units.enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overrides Function FromBaseUnit(ByVal value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(value) Then Return Decimal.MaxValue
                Return value * MassVolumeEnergy.Unit.KILOGRAM_TO_MEGAJOULE
            End Function
            Public Overrides Function ToBaseUnit(ByVal value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(value) Then Return Decimal.MaxValue
                Return value / MassVolumeEnergy.Unit.KILOGRAM_TO_MEGAJOULE
            End Function

            Public Overrides Function FromBaseUnitDensity(ByVal value As Decimal, ByVal density As Density) As Decimal
                Throw New System.NotImplementedException
            End Function
            Public Overrides Function ToBaseUnitDensity(ByVal value As Decimal, ByVal density As Density) As Decimal
                Throw New System.NotImplementedException
            End Function

            Public Overrides Function FromBaseUnitEnthalpie(ByVal value As Decimal, enthalpie As Double) As Decimal
                If Not UnitUtil.IsValidNumber(value) Then Return Decimal.MaxValue
                If Not UnitUtil.IsValidNumber(enthalpie) Then Return Decimal.MaxValue
                ' Example: 100 kg × 0.001 × 50 = 5 MJ.
                Return System.Convert.ToDouble(FromBaseUnit(value)) * enthalpie
            End Function
            Public Overrides Function ToBaseUnitEnthalpie(ByVal value As Decimal, enthalpie As Double) As Decimal
                If Not UnitUtil.IsValidNumber(value) Then Return Decimal.MaxValue
                If Not UnitUtil.IsValidNumber(enthalpie) Then Return Decimal.MaxValue
                ' The reverse: 5 / 0.001 = 5000, and / 50 = 100 kg.
                Return System.Convert.ToDouble(ToBaseUnit(value)) / enthalpie
            End Function


        End Class
        'Represent the unit Kilojoule
        Protected Class MKiloJoule
            Inherits MassVolumeEnergy.Unit
            ''' <summary>
            ''' The reference energy unit, with a factor of 1, which makes the enthalpie read as
            ''' kilojoules per kilogram.
            ''' </summary>
            Public Sub New()
                MyBase.New("kJ", "KiloJoule")
                _usesDensity = False
                _usesEnthalpie = True

            End Sub

            Public Overrides ReadOnly Property Grouping(ByVal index As Integer) As System.Collections.Generic.IEnumerable(Of IUnit)
                Get
                    Throw New System.NotImplementedException
                End Get
            End Property

            Public Overrides ReadOnly Property MeasurementSystem() As GalviNor.Common.Units.enumMeasurementSystem
                Get
                    Return GalviNor.Common.Units.enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overrides Function FromBaseUnit(ByVal value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(value) Then Return Decimal.MaxValue
                ' A factor of 1 passes the base figure through unchanged.
                Return value * MassVolumeEnergy.Unit.KILOGRAM_TO_KILOJOULE
            End Function
            Public Overrides Function ToBaseUnit(ByVal value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(value) Then Return Decimal.MaxValue
                Return value / MassVolumeEnergy.Unit.KILOGRAM_TO_KILOJOULE
            End Function

            Public Overrides Function FromBaseUnitDensity(ByVal value As Decimal, ByVal density As Density) As Decimal
                Throw New System.NotImplementedException
            End Function
            Public Overrides Function ToBaseUnitDensity(ByVal value As Decimal, ByVal density As Density) As Decimal
                Throw New System.NotImplementedException
            End Function

            Public Overrides Function FromBaseUnitEnthalpie(ByVal value As Decimal, enthalpie As Double) As Decimal
                If Not UnitUtil.IsValidNumber(value) Then Return Decimal.MaxValue
                If Not UnitUtil.IsValidNumber(enthalpie) Then Return Decimal.MaxValue
                ' Example: 20 kg × 1 × 45 = 900 kJ.
                Return System.Convert.ToDouble(FromBaseUnit(value)) * enthalpie
            End Function
            Public Overrides Function ToBaseUnitEnthalpie(ByVal value As Decimal, enthalpie As Double) As Decimal
                If Not UnitUtil.IsValidNumber(value) Then Return Decimal.MaxValue
                If Not UnitUtil.IsValidNumber(enthalpie) Then Return Decimal.MaxValue
                ' The reverse: 900 / 1 = 900, and / 45 = 20 kg.
                Return System.Convert.ToDouble(ToBaseUnit(value)) / enthalpie
            End Function

        End Class
        'Represent the unit Kilocalorie
        Protected Class MKiloCalorie
            Inherits MassVolumeEnergy.Unit
            ''' <summary>
            ''' An energy unit with a factor of 0.239006 against the kilojoule; UsesEnthalpie is
            ''' True.
            ''' </summary>
            Public Sub New()
                MyBase.New("kcal", "KiloCalorie")
                _usesDensity = False
                _usesEnthalpie = True

            End Sub

            Public Overrides ReadOnly Property Grouping(ByVal index As Integer) As System.Collections.Generic.IEnumerable(Of IUnit)
                Get
                    Throw New System.NotImplementedException
                End Get
            End Property

            Public Overrides ReadOnly Property MeasurementSystem() As GalviNor.Common.Units.enumMeasurementSystem
                Get
                    Return GalviNor.Common.Units.enumMeasurementSystem.Imperial
                End Get
            End Property

            Public Overrides Function FromBaseUnit(ByVal value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(value) Then Return Decimal.MaxValue
                Return value * MassVolumeEnergy.Unit.KILOGRAM_TO_KILOCALORIE
            End Function
            Public Overrides Function ToBaseUnit(ByVal value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(value) Then Return Decimal.MaxValue
                Return value / MassVolumeEnergy.Unit.KILOGRAM_TO_KILOCALORIE
            End Function

            Public Overrides Function FromBaseUnitDensity(ByVal value As Decimal, ByVal density As Density) As Decimal
                Throw New System.NotImplementedException
            End Function
            Public Overrides Function ToBaseUnitDensity(ByVal value As Decimal, ByVal density As Density) As Decimal
                Throw New System.NotImplementedException
            End Function

            Public Overrides Function FromBaseUnitEnthalpie(ByVal value As Decimal, enthalpie As Double) As Decimal
                If Not UnitUtil.IsValidNumber(value) Then Return Decimal.MaxValue
                If Not UnitUtil.IsValidNumber(enthalpie) Then Return Decimal.MaxValue
                ' Example: 100 kg × 0.239006 × 50 = 1195.03 kcal.
                Return System.Convert.ToDouble(FromBaseUnit(value)) * enthalpie
            End Function
            Public Overrides Function ToBaseUnitEnthalpie(ByVal value As Decimal, enthalpie As Double) As Decimal
                If Not UnitUtil.IsValidNumber(value) Then Return Decimal.MaxValue
                If Not UnitUtil.IsValidNumber(enthalpie) Then Return Decimal.MaxValue
                ' The reverse: 1195.03 / 0.239006 = 5000, and / 50 = 100 kg.
                Return System.Convert.ToDouble(ToBaseUnit(value)) / enthalpie
            End Function

        End Class
        'Represent the unit Calorie
        Protected Class MCalorie
            Inherits MassVolumeEnergy.Unit
            ''' <summary>
            ''' An energy unit whose factor is a thousand times the kilocalorie's; UsesEnthalpie is
            ''' True.
            ''' </summary>
            Public Sub New()
                MyBase.New("cal", "Calorie")
                _usesDensity = False
                _usesEnthalpie = True

            End Sub

            Public Overrides ReadOnly Property Grouping(ByVal index As Integer) As System.Collections.Generic.IEnumerable(Of IUnit)
                Get
                    Throw New System.NotImplementedException
                End Get
            End Property

            Public Overrides ReadOnly Property MeasurementSystem() As GalviNor.Common.Units.enumMeasurementSystem
                Get
                    Return GalviNor.Common.Units.enumMeasurementSystem.Imperial
                End Get
            End Property

            Public Overrides Function FromBaseUnit(ByVal value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(value) Then Return Decimal.MaxValue
                Return value * MassVolumeEnergy.Unit.KILOGRAM_TO_CALORIE
            End Function
            Public Overrides Function ToBaseUnit(ByVal value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(value) Then Return Decimal.MaxValue
                Return value / MassVolumeEnergy.Unit.KILOGRAM_TO_CALORIE
            End Function

            Public Overrides Function FromBaseUnitDensity(ByVal value As Decimal, ByVal density As Density) As Decimal
                Throw New System.NotImplementedException
            End Function
            Public Overrides Function ToBaseUnitDensity(ByVal value As Decimal, ByVal density As Density) As Decimal
                Throw New System.NotImplementedException
            End Function

            Public Overrides Function FromBaseUnitEnthalpie(ByVal value As Decimal, enthalpie As Double) As Decimal
                If Not UnitUtil.IsValidNumber(value) Then Return Decimal.MaxValue
                If Not UnitUtil.IsValidNumber(enthalpie) Then Return Decimal.MaxValue
                ' Example: 2 kg × 239.006 × 50 = 23900.6 cal.
                Return System.Convert.ToDouble(FromBaseUnit(value)) * enthalpie
            End Function
            Public Overrides Function ToBaseUnitEnthalpie(ByVal value As Decimal, enthalpie As Double) As Decimal
                If Not UnitUtil.IsValidNumber(value) Then Return Decimal.MaxValue
                If Not UnitUtil.IsValidNumber(enthalpie) Then Return Decimal.MaxValue
                ' The reverse: 23900.6 / 239.006 = 100, and / 50 = 2 kg.
                Return System.Convert.ToDouble(ToBaseUnit(value)) / enthalpie
            End Function

        End Class
        'Represent for British Thermal Unit
        Protected Class MBritishThermalUnit
            Inherits MassVolumeEnergy.Unit
            ''' <summary>
            ''' An energy unit with a factor of 0.947817 against the kilojoule; UsesEnthalpie is
            ''' True.
            ''' </summary>
            Public Sub New()
                MyBase.New("Btu", "BritishThermalUnit")
                _usesDensity = False
                _usesEnthalpie = True

            End Sub

            Public Overrides ReadOnly Property Grouping(ByVal index As Integer) As System.Collections.Generic.IEnumerable(Of IUnit)
                Get
                    Throw New System.NotImplementedException
                End Get
            End Property

            Public Overrides ReadOnly Property MeasurementSystem() As GalviNor.Common.Units.enumMeasurementSystem
                Get
                    Return GalviNor.Common.Units.enumMeasurementSystem.Imperial
                End Get
            End Property

            Public Overrides Function FromBaseUnit(ByVal value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(value) Then Return Decimal.MaxValue
                Return value * MassVolumeEnergy.Unit.KILOGRAM_TO_BTU
            End Function
            Public Overrides Function ToBaseUnit(ByVal value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(value) Then Return Decimal.MaxValue
                Return value / MassVolumeEnergy.Unit.KILOGRAM_TO_BTU
            End Function

            Public Overrides Function FromBaseUnitDensity(ByVal value As Decimal, ByVal density As Density) As Decimal
                Throw New System.NotImplementedException
            End Function
            Public Overrides Function ToBaseUnitDensity(ByVal value As Decimal, ByVal density As Density) As Decimal
                Throw New System.NotImplementedException
            End Function

            Public Overrides Function FromBaseUnitEnthalpie(ByVal value As Decimal, enthalpie As Double) As Decimal
                If Not UnitUtil.IsValidNumber(value) Then Return Decimal.MaxValue
                If Not UnitUtil.IsValidNumber(enthalpie) Then Return Decimal.MaxValue
                ' Example: 2 kg × 0.947817 × 50 = 94.7817 Btu.
                Return System.Convert.ToDouble(FromBaseUnit(value)) * enthalpie
            End Function
            Public Overrides Function ToBaseUnitEnthalpie(ByVal value As Decimal, enthalpie As Double) As Decimal
                If Not UnitUtil.IsValidNumber(value) Then Return Decimal.MaxValue
                If Not UnitUtil.IsValidNumber(enthalpie) Then Return Decimal.MaxValue
                ' The reverse: 94.7817 / 0.947817 = 100, and / 50 = 2 kg.
                Return System.Convert.ToDouble(ToBaseUnit(value)) / enthalpie
            End Function

        End Class
        'Represent for Million British Thermal Unit
        Protected Class MMillionBritishThermalUnit
            Inherits MassVolumeEnergy.Unit
            ''' <summary>
            ''' An energy unit whose factor is the Btu factor divided by one million; UsesEnthalpie
            ''' is True.
            ''' </summary>
            Public Sub New()
                MyBase.New("MMBtu", "MillionBritishThermalUnit")
                _usesDensity = False
                _usesEnthalpie = True

            End Sub

            Public Overrides ReadOnly Property Grouping(ByVal index As Integer) As System.Collections.Generic.IEnumerable(Of IUnit)
                Get
                    Throw New System.NotImplementedException
                End Get
            End Property

            Public Overrides ReadOnly Property MeasurementSystem() As GalviNor.Common.Units.enumMeasurementSystem
                Get
                    Return GalviNor.Common.Units.enumMeasurementSystem.Imperial
                End Get
            End Property

            Public Overrides Function FromBaseUnit(ByVal value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(value) Then Return Decimal.MaxValue
                Return value * MassVolumeEnergy.Unit.KILOGRAM_TO_MMBTU
            End Function
            Public Overrides Function ToBaseUnit(ByVal value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(value) Then Return Decimal.MaxValue
                Return value / MassVolumeEnergy.Unit.KILOGRAM_TO_MMBTU
            End Function

            Public Overrides Function FromBaseUnitDensity(ByVal value As Decimal, ByVal density As Density) As Decimal
                Throw New System.NotImplementedException
            End Function
            Public Overrides Function ToBaseUnitDensity(ByVal value As Decimal, ByVal density As Density) As Decimal
                Throw New System.NotImplementedException
            End Function

            Public Overrides Function FromBaseUnitEnthalpie(ByVal value As Decimal, enthalpie As Double) As Decimal
                If Not UnitUtil.IsValidNumber(value) Then Return Decimal.MaxValue
                If Not UnitUtil.IsValidNumber(enthalpie) Then Return Decimal.MaxValue
                ' Example: 1000 kg × 0.000000947817 × 50 ≈ 0.0473909 MMBtu.
                Return System.Convert.ToDouble(FromBaseUnit(value)) * enthalpie
            End Function
            Public Overrides Function ToBaseUnitEnthalpie(ByVal value As Decimal, enthalpie As Double) As Decimal
                If Not UnitUtil.IsValidNumber(value) Then Return Decimal.MaxValue
                If Not UnitUtil.IsValidNumber(enthalpie) Then Return Decimal.MaxValue
                ' The reverse: dividing 0.0473909 by the factor gives about 50000, and / 50 ≈ 1000
                ' kg.
                Return System.Convert.ToDouble(ToBaseUnit(value)) / enthalpie
            End Function
        End Class
        'Represent for Megawatt hour energy
        Protected Class MMegawattHour
            Inherits MassVolumeEnergy.Unit
            ''' <summary>
            ''' An energy unit whose factor is the kWh factor divided by a thousand; UsesEnthalpie
            ''' is True.
            ''' </summary>
            Public Sub New()
                MyBase.New("MWh", "MegawattHour")
                _usesDensity = False
                _usesEnthalpie = True

            End Sub

            Public Overrides ReadOnly Property Grouping(ByVal index As Integer) As System.Collections.Generic.IEnumerable(Of IUnit)
                Get
                    Throw New System.NotImplementedException
                End Get
            End Property

            Public Overrides ReadOnly Property MeasurementSystem() As GalviNor.Common.Units.enumMeasurementSystem
                Get
                    Return GalviNor.Common.Units.enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overrides Function FromBaseUnit(ByVal value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(value) Then Return Decimal.MaxValue
                Return value * MassVolumeEnergy.Unit.KILOGRAM_TO_MWH
            End Function
            Public Overrides Function ToBaseUnit(ByVal value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(value) Then Return Decimal.MaxValue
                Return value / MassVolumeEnergy.Unit.KILOGRAM_TO_MWH
            End Function

            Public Overrides Function FromBaseUnitDensity(ByVal value As Decimal, ByVal density As Density) As Decimal
                Throw New System.NotImplementedException
            End Function
            Public Overrides Function ToBaseUnitDensity(ByVal value As Decimal, ByVal density As Density) As Decimal
                Throw New System.NotImplementedException
            End Function

            Public Overrides Function FromBaseUnitEnthalpie(ByVal value As Decimal, enthalpie As Double) As Decimal
                If Not UnitUtil.IsValidNumber(value) Then Return Decimal.MaxValue
                If Not UnitUtil.IsValidNumber(enthalpie) Then Return Decimal.MaxValue
                ' Example: 1000 kg × 0.000000277778 × 50 ≈ 0.0138889 MWh.
                Return System.Convert.ToDouble(FromBaseUnit(value)) * enthalpie
            End Function
            Public Overrides Function ToBaseUnitEnthalpie(ByVal value As Decimal, enthalpie As Double) As Decimal
                If Not UnitUtil.IsValidNumber(value) Then Return Decimal.MaxValue
                If Not UnitUtil.IsValidNumber(enthalpie) Then Return Decimal.MaxValue
                ' The reverse: 0.0138889 / 0.000000277778 ≈ 50000, and / 50 ≈ 1000 kg.
                Return System.Convert.ToDouble(ToBaseUnit(value)) / enthalpie
            End Function
        End Class
        'Represent for Kilowatt hour
        Protected Class MKIlowattHour
            Inherits MassVolumeEnergy.Unit
            ''' <summary>
            ''' An energy unit with a factor of 0.000277778 against the kilojoule; UsesEnthalpie is
            ''' True.
            ''' </summary>
            Public Sub New()
                MyBase.New("kWh", "KilowattHour")
                _usesDensity = False
                _usesEnthalpie = True

            End Sub

            Public Overrides ReadOnly Property Grouping(ByVal index As Integer) As System.Collections.Generic.IEnumerable(Of IUnit)
                Get
                    Throw New System.NotImplementedException
                End Get
            End Property

            Public Overrides ReadOnly Property MeasurementSystem() As GalviNor.Common.Units.enumMeasurementSystem
                Get
                    Return GalviNor.Common.Units.enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overrides Function FromBaseUnit(ByVal value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(value) Then Return Decimal.MaxValue
                Return value * MassVolumeEnergy.Unit.KILOGRAM_TO_KWH
            End Function
            Public Overrides Function ToBaseUnit(ByVal value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(value) Then Return Decimal.MaxValue
                Return value / MassVolumeEnergy.Unit.KILOGRAM_TO_KWH
            End Function

            Public Overrides Function FromBaseUnitDensity(ByVal value As Decimal, ByVal density As Density) As Decimal
                Throw New System.NotImplementedException
            End Function
            Public Overrides Function ToBaseUnitDensity(ByVal value As Decimal, ByVal density As Density) As Decimal
                Throw New System.NotImplementedException
            End Function

            Public Overrides Function FromBaseUnitEnthalpie(ByVal value As Decimal, enthalpie As Double) As Decimal
                If Not UnitUtil.IsValidNumber(value) Then Return Decimal.MaxValue
                If Not UnitUtil.IsValidNumber(enthalpie) Then Return Decimal.MaxValue
                ' Example: 10 kg × 0.000277778 × 50 ≈ 0.138889 kWh.
                Return System.Convert.ToDouble(FromBaseUnit(value)) * enthalpie
            End Function
            Public Overrides Function ToBaseUnitEnthalpie(ByVal value As Decimal, enthalpie As Double) As Decimal
                If Not UnitUtil.IsValidNumber(value) Then Return Decimal.MaxValue
                If Not UnitUtil.IsValidNumber(enthalpie) Then Return Decimal.MaxValue
                ' The reverse: 0.138889 / 0.000277778 ≈ 500, and / 50 ≈ 10 kg.
                Return System.Convert.ToDouble(ToBaseUnit(value)) / enthalpie
            End Function
        End Class

        'abstract functions, must be implemented by concrete subclasses
        'Must implement the relationship of the current unit with the Base unit here for normal value
        'and must override specific To New Value, From New Value if formula is not the standard *
        Public MustOverride Function FromBaseUnitDensity(ByVal value As Decimal, density As Density) As Decimal
        ''' <summary>
        ''' Mass and volume units implement this pair; mass units ignore the density apart from
        ''' checking it. The energy units throw NotImplementedException from both methods.
        ''' </summary>
        Public MustOverride Function ToBaseUnitDensity(ByVal value As Decimal, density As Density) As Decimal
        'Must implement the relationship of the current unit with the Base unit here for normal value
        'and must override specific To New Value, From New Value if formula is not the standard *
        Public MustOverride Function FromBaseUnitEnthalpie(ByVal value As Decimal, enthalpie As Double) As Decimal
        ''' <summary>
        ''' Only the energy units implement this pair. Mass and volume units throw
        ''' NotImplementedException from both methods.
        ''' </summary>
        Public MustOverride Function ToBaseUnitEnthalpie(ByVal value As Decimal, enthalpie As Double) As Decimal


    End Class

End Class

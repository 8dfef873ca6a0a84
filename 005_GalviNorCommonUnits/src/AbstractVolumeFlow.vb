Imports System.Xml.Serialization

''' <summary>
''' Provides a Unit scope for operations related to AbstractVolumeFlow Measures
''' </summary>
<XmlInclude(GetType(VolumeFlowGas))>
<XmlInclude(GetType(VolumeFlowLiquid))>
Public MustInherit Class AbstractVolumeFlow : Inherits AMeasure

#Region "Attributes"

    ''' <summary>
    ''' The quantity is always held in mdecValueBaseUnit as kg/s. The current unit only decides
    ''' how Value reads it, and volume units need this density for that conversion. Every
    ''' constructor assigns this field, and Value dereferences it on each read. The XmlInclude
    ''' attributes list the derived types XmlSerializer may meet, so a new subclass needs its
    ''' own entry there.
    ''' </summary>
    Protected mobjDensity As Density = Nothing

#End Region

#Region "Properties"

    ''' <summary>
    ''' The getter and the setter both go through mobjCurrentUnit. A number written here therefore
    ''' reads back the same while the unit and density stay unchanged, apart from Decimal rounding
    ''' in the division steps. Example: with l/min current at 800 kg/m³, writing 120 stores 2 × 800
    ''' / 1000 = 1.6 kg/s. Reading gives 1.6 × 60 / 800 × 1000 = 120 again.
    ''' </summary>
    Public Overloads Property Value As Decimal
        Get
            ' Reads in the current unit. See Value(unit) for the cases that return
            ' Decimal.MaxValue.
            Return Me(mobjCurrentUnit)
        End Get
        Set(ByVal Value As Decimal)
            ' The number is taken in the current unit and converted to kg/s the way Value(unit)
            ' reads it back. Markers are stored as they are.
            Dim u As Unit = CType(mobjCurrentUnit, Unit)
            ' A number rejected by IsValidNumber is kept as given and never passes through a unit.
            ' Reading it back still yields Decimal.MaxValue: directly when it is Decimal.MaxValue
            ' itself, otherwise through the validity check at the top of each FromBaseUnit and
            ' FromBaseUnitDensity.
            If Not UnitUtil.IsValidNumber(Value) Then
                mdecValueBaseUnit = Value
            ElseIf u.UsesDensity AndAlso Me.mobjDensity.Value > 0 Then
                ' The density branch runs only when the current unit is a volume unit and the
                ' density number is above zero. Example: writing 7.2 with m³/h current at 800
                ' kg/m³ gives 7.2 / 3600 = 0.002 m³/s, and 0.002 × 800 = 1.6 kg/s is stored.
                mdecValueBaseUnit = u.ToBaseUnitDensity(Value, Me.mobjDensity)
            Else
                ' Mass units land here. So do volume units while the density is zero or below, and
                ' for them only the time factor is applied. Example: with l/hr current and density
                ' 0, writing 3600 stores 3600 / 60 / 60 = 1, so the number is in effect read as
                ' kg/h.
                mdecValueBaseUnit = u.ToBaseUnit(Value)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Converts the stored kg/s figure into the given unit. The checks run in order: unusable
    ''' density, missing unit, unusable stored value. Any of them yields Decimal.MaxValue
    ''' instead of a conversion.
    ''' </summary>
    Public Overloads ReadOnly Property Value(ByVal unit As Unit) As Decimal
        Get
            ' Decimal.MaxValue is the marker for an unusable number throughout this file. This
            ' check comes first, so a Decimal.MaxValue density gives Decimal.MaxValue even for
            ' mass units that never use density.
            If Me.mobjDensity.Value = Decimal.MaxValue Then
                ' Because the density test comes first, a Decimal.MaxValue density gives the
                ' marker even when unit is Nothing or the stored value is perfectly usable.
                Return Decimal.MaxValue
            ElseIf unit Is Nothing Then
                ' A Nothing unit yields the marker instead of a NullReferenceException from the
                ' unit calls in the branches below.
                Return Decimal.MaxValue
            ElseIf Me.mdecValueBaseUnit = Decimal.MaxValue Then
                ' Returning here keeps the marker away from every unit factor. Multiplying
                ' Decimal.MaxValue by any factor above 1, such as the 60 of a per-minute unit,
                ' would throw OverflowException.
                Return Decimal.MaxValue
            ElseIf unit.UsesDensity AndAlso Me.mobjDensity.Value > 0 Then
                ' Example: stored 1.6 kg/s read in m³/h at 800 kg/m³ is 1.6 × 3600 = 5760, then
                ' 5760 / 800 = 7.2 m³/h. FromBaseUnitDensity still returns the marker if the
                ' density object fails IsValidNumber.
                Return unit.FromBaseUnitDensity(Me.mdecValueBaseUnit, Me.mobjDensity)
            Else
                ' Mass units always come here. A volume unit reaches this line only when the
                ' density is zero or below, and it then scales the kg/s figure by its time factor
                ' alone. Example: stored 2 kg/s read in l/min at density 0 gives 2 × 60 = 120.
                Return unit.FromBaseUnit(Me.mdecValueBaseUnit)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Reading has no side effect. Writing builds a new Density and may rewrite the stored kg/s
    ''' figure through the current unit, so it changes what Value returns in volume units.
    ''' </summary>
    Public Property Density() As Density
        Get
            ' The held object itself is returned, not a new Density built from it as the setter
            ' and the constructors do.
            Return mobjDensity
        End Get
        Set(ByVal Value As Density)
            ' As in the constructor, a new Density is built from the argument instead of
            ' storing the caller's instance.
            mobjDensity = New Density(Value)
            ' A density of zero or below leaves the stored figure alone. Otherwise, with a volume
            ' unit current, Value afterwards returns the kg/s number that was stored before the
            ' assignment. Example: stored 0.5 with l/hr current and a new density of 800 stores
            ' 0.5 / 3600 × 800 / 1000, and Value in l/hr then reads 0.5 again.
            If mobjDensity IsNot Nothing AndAlso mobjDensity.Value > 0 Then
                ' The stored kg/s number is passed through the current unit's
                ' ToBaseUnitDensity, so it is read as a number in the current unit and
                ' converted back to kg/s with the new density. For a mass unit this returns
                ' the number unchanged. For a volume unit the stored kg/s figure changes with
                ' every density assigned. CType throws InvalidCastException if the current
                ' unit is not an AbstractVolumeFlow.Unit.
                mdecValueBaseUnit = CType(mobjCurrentUnit, Unit).ToBaseUnitDensity(Me.mdecValueBaseUnit, mobjDensity)
            End If
        End Set
    End Property

    ''' <summary>
    ''' This is a public read/write string, so XmlSerializer writes and reads the unit by its
    ''' Denotation text. Renaming any Denotation below changes which stored or passed names
    ''' still match.
    ''' </summary>
    Public Overloads Property CurrentUnitDenotation As String

        Get
            ' Returns the second constructor argument of the current unit, such as KiloPerHour for
            ' kg/h or Kilogram per second for kg/s, and not the short symbol. The setter below
            ' matches against this same text, so a value read here can always be written back.
            Return Me.mobjCurrentUnit.Denotation
        End Get

        Set(ByVal Value As String)

            ' Matching compares the Denotation text exactly and case-sensitively, walking
            ' AllUnits in order, and the first match wins. When no unit matches, the current
            ' unit and the stored value both stay as they were and no error is raised.
            For Each lobjCurrentUnit As Unit In Me.mobjCurrentUnit.AllUnits
                If lobjCurrentUnit.Denotation.Equals(Value) Then
                    ' The unit changes before the reconversion below. When the new unit is a
                    ' volume unit and the density is positive, Value afterwards returns the kg/s
                    ' number held before the switch. A mass unit keeps the quantity and only shows
                    ' it differently: stored 2 kg/s, switching to kg/min reads 120.
                    Me.mobjCurrentUnit = lobjCurrentUnit
                    ' A set ajust Me.mdecValueBaseUnit à la bonne valeur
                    If lobjCurrentUnit.UsesDensity And Me.mobjDensity IsNot Nothing AndAlso Me.mobjDensity.Value > 0 Then
                        ' The stored number is read as a quantity in the newly chosen unit and
                        ' converted to kg/s with the current density. Mass units skip this and
                        ' keep the kg/s figure as it was, and so does a density of zero or
                        ' below. Example: stored 3600, then switching to l/hr at 1000 kg/m³
                        ' stores 3600 / 3600 × 1000 / 1000 = 1.
                        Me.mdecValueBaseUnit = lobjCurrentUnit.ToBaseUnitDensity(Me.mdecValueBaseUnit, mobjDensity)
                    End If
                    Exit For
                End If
            Next

        End Set
    End Property

#End Region

#Region "Constructors & Destructors"

    ''' <summary>
    ''' Takes the number in kg/s. The kg/s base unit's ToBaseUnitDensity returns the number itself
    ''' once its checks pass, so New(5, density) stores 5 kg/s on either density branch of the main
    ''' constructor.
    ''' </summary>
    Public Sub New(ByVal Value As Decimal, Density As Density)
        ' Inside this class, Unit resolves to the nested AbstractVolumeFlow.Unit, so Unit.BaseUnit
        ' is the kg/s instance from the Shared region.
        Me.New(Value, Density, Unit.BaseUnit)
    End Sub

    ''' <param name="Density">La densité du fluide à utiliser dans les calculs</param>
    Public Sub New(ByVal Value As Decimal, Density As Density, ByVal Unit As Unit)
        ' MyBase.New receives the raw number in the given unit. The lines below overwrite
        ' mdecValueBaseUnit with the density-aware kg/s figure whenever Value is usable.
        MyBase.New(Value, Unit)
        ' A new Density is built from the argument rather than keeping the caller's instance.
        mobjDensity = New Density(Density)
        ' Assigned explicitly so that the unit passed in becomes the current unit. Value, the
        ' Value setter and CurrentUnitDenotation all read the current unit from here.
        Me.mobjCurrentUnit = Unit
        ' When Value fails UnitUtil.IsValidNumber, no conversion runs here. The stored base
        ' value is then whatever MyBase.New left.
        If UnitUtil.IsValidNumber(Value) Then
            ' This tests the Density object, not the flow number. A usable flow with an unusable
            ' density still gets a finite stored figure through the fallback branch.
            If UnitUtil.IsValidNumber(Me.mobjDensity) Then
                ' Example: New(7.2, 800 kg/m³, m³/h) stores 7.2 / 3600 × 800 = 1.6 kg/s. If a zero
                ' density passes IsValidNumber, a volume unit stores 0 here, because every volume
                ' unit multiplies the volume by the density on the way to kg/s.
                mdecValueBaseUnit = Unit.ToBaseUnitDensity(Value, Me.mobjDensity)
            Else
                ' With an unusable density the conversion still runs, using a density of 1 in
                ' Density's base unit, so a finite kg/s figure is stored. mobjDensity itself
                ' keeps the density as it was passed in.
                mdecValueBaseUnit = Unit.ToBaseUnitDensity(Value, New Density(1, Density.Unit.BaseUnit))
            End If
        End If
    End Sub

    ''' <summary>
    ''' The new object gets its own Density built from the copy's, the copy's current unit, and in
    ''' the end exactly the copy's stored kg/s figure.
    ''' </summary>
    Public Sub New(ByVal Copie As AbstractVolumeFlow)
        ' This chains through the main constructor so that the density and the current unit
        ' are set up. The converted value it computes is replaced on the next line.
        Me.New(Copie.Value(Copie.mobjCurrentUnit), Copie.Density, Copie.mobjCurrentUnit)
        ' The chained constructor converts the copy's displayed number back to kg/s, and the
        ' divisions in that round trip can lose digits. Overwriting with the copy's stored
        ' base value keeps both objects holding exactly the same kg/s figure. This also holds
        ' when the copy's Value returned Decimal.MaxValue because of its density.
        Me.mdecValueBaseUnit = Copie.mdecValueBaseUnit
    End Sub

    ''' <summary>
    ''' MyBase.New receives 0 with the kg/s unit, and both density branches of the main constructor
    ''' turn 0 into 0 for that mass unit, so the stored figure is 0.
    ''' </summary>
    Public Sub New()
        ' Zero flow with a zero density. Because the density is not above zero, Value ignores
        ' density, and volume units show mass-based numbers until a positive density is
        ' assigned. Derived types can chain to this, since XmlSerializer needs a parameterless
        ' constructor on the concrete type.
        Me.New(0, New Density(0, GalviNor.Common.Units.Density.Unit.BaseUnit))
    End Sub

    ''' <summary>
    ''' The main constructor is called with the kg/s unit, so the stored figure is the incoming flow
    ''' read in kg/s, whatever the density holds. Example: a flow reading 2 in MassFlow's kg/s is
    ''' stored as 2.
    ''' </summary>
    Public Sub New(ByVal Value As MassFlow, Density As Density)

        ' The mass flow is read in kg/s, which is the base unit here, so the stored value
        ' needs no density. The display unit is chosen afterwards.
        Me.New(Value.Value(MassFlow.Unit.KiloPerSecond), Density, Unit.KiloPerSecond)
        ' Only these seven mass-flow denotations are mapped to a matching unit of this class,
        ' and any other unit of the incoming flow is shown as kg/s. Switching the display unit
        ' here leaves the stored kg/s value as it was, because none of these units uses
        ' density.
        Select Case Value.CurrentUnitDenotation
            ' Each Case compares the incoming flow's denotation with the denotation of one
            ' MassFlow unit, and then assigns the matching unit of this class by instance. Only
            ' the display changes, since the stored kg/s figure was set above.
            Case MassFlow.Unit.KiloPerSecond.Denotation
                Me.mobjCurrentUnit = AbstractVolumeFlow.Unit.KiloPerSecond
            ' Example: with 2 kg/s stored, a flow that arrived in kg/min now reads 2 × 60 = 120
            ' through Value.
            Case MassFlow.Unit.KiloPerMinute.Denotation
                Me.mobjCurrentUnit = AbstractVolumeFlow.Unit.KiloPerMinute
            Case MassFlow.Unit.KiloPerDay.Denotation
                Me.mobjCurrentUnit = AbstractVolumeFlow.Unit.KiloPerDay
            ' A flow that arrived in t/h keeps that display: 2 kg/s stored reads 2 × 0.001 × 3600
            ' = 7.2.
            Case MassFlow.Unit.MetricTonPerHour.Denotation
                Me.mobjCurrentUnit = AbstractVolumeFlow.Unit.MetricTonPerHour
            Case MassFlow.Unit.PoundsPerMinute.Denotation
                Me.mobjCurrentUnit = AbstractVolumeFlow.Unit.PoundsPerMinute
            ' Pound units keep their own display too. Example: 0.5 kg/s stored reads 0.5 × 3600 ×
            ' 2.2046 = 3968.28 lb/h.
            Case MassFlow.Unit.PoundsPerHour.Denotation
                Me.mobjCurrentUnit = AbstractVolumeFlow.Unit.PoundsPerHour
            Case MassFlow.Unit.PoundsPerDay.Denotation
                Me.mobjCurrentUnit = AbstractVolumeFlow.Unit.PoundsPerDay
            Case Else
                Me.mobjCurrentUnit = AbstractVolumeFlow.Unit.KiloPerSecond
        End Select

    End Sub
    ''' <summary>
    ''' Builds a measure from two others of this type. MyBase.New decides the value from Base and
    ''' Proposed, and the two densities are merged through Density's two-argument constructor before
    ''' the setter reconverts.
    ''' </summary>
    Public Sub New(ByVal Base As AbstractVolumeFlow, ByVal Proposed As AbstractVolumeFlow)

        MyBase.New(Base, Proposed)
        ' The density is assigned through the property rather than the field. That way the
        ' setter's reconversion runs on the value MyBase.New produced.
        Me.Density = New Density(Base.Density, Proposed.Density)

    End Sub

#End Region

    ''' <summary>
    ''' Always returns kg/s, whatever the current unit is. Density plays no part here, except
    ''' that a Decimal.MaxValue density or stored value comes through as Decimal.MaxValue.
    ''' </summary>
    Public Function ToMassFlow() As MassFlow
        ' KiloPerSecond is declared As IUnit, while Value(unit) takes a Unit, so the CType is
        ' needed to reach the unit overload. Example: stored 1.6 kg/s with m³/h current still
        ' gives a MassFlow of 1.6 kg/s.
        Return New MassFlow(Me.Value(CType(AbstractVolumeFlow.Unit.KiloPerSecond, Unit)), MassFlow.Unit.KiloPerSecond)
    End Function
#Region "Inner Classes"


    ''' <summary>
    ''' The different units supported
    ''' </summary>
    Public MustInherit Class Unit : Inherits AMeasure.Unit

#Region "Shared"
        ''' <summary>
        ''' Each factor multiplies a kg or litre figure to reach the target unit and divides to
        ''' come back. Both directions of a unit must use the same factor so that a round trip
        ''' returns the input.
        ''' </summary>
        Protected Const KILO_TO_METRICTON As Decimal = 0.001D
        ''' <summary>
        ''' Used by all five US-gallon units. It is multiplied in after the litre step when reading
        ''' and divided out after the litre step when writing. Example: 10 l/s is 2.641720372
        ''' USgal/s.
        ''' </summary>
        Protected Const LITRE_TO_USGALLON As Decimal = 0.2641720372D
        ''' <summary>
        ''' Used by all five imperial-gallon units in the same two places. Example: 10 l/s is
        ''' 2.19969157 IMPgal/s.
        ''' </summary>
        Protected Const LITRE_TO_IMPGALLON As Decimal = 0.219969157D
        Protected Const LITRE_TO_BARREL As Decimal = 0.0062897998881296D
        ''' <summary>
        ''' Cubic feet per litre. The mcfm unit uses 35.31466247 per cubic metre, which matches
        ''' 1000 times this factor up to the tenth significant digit.
        ''' </summary>
        Protected Const LITRE_TO_CUBICFEET As Decimal = 0.0353146624712848D
        ''' <summary>
        ''' Rounded to four decimals, and every pound unit uses this factor: 1 kg/s gives 2.2046
        ''' lb/s and 132.276 lb/min.
        ''' </summary>
        Protected Const KILO_TO_POUND As Decimal = 2.2046D
        Protected Const AIRDENSITY As Decimal = 1.72547D
        ''' <summary>
        ''' 1440 minutes per day. The per-day units multiply this by MINUTES_TO_HOUR, which
        ''' gives 86 400 seconds per day.
        ''' </summary>
        Protected Const MINUTE_TO_DAY As Decimal = 1440
        ''' <summary>
        ''' This also serves as the seconds-to-minute step throughout. It supplies both factors
        ''' of 3600 in the per-hour units, so it must stay 60.
        ''' </summary>
        Protected Const MINUTES_TO_HOUR As Decimal = 60
        ''' <summary>
        ''' The metric-ton, cubic-feet, pound and short-ton per-day units build 86 400 as 60 × 60 ×
        ''' HOURS_TO_DAY. The kilogram, litre, gallon and cubic-metre per-day units use 60 ×
        ''' MINUTE_TO_DAY instead. Both give the same factor only while MINUTE_TO_DAY equals 60 ×
        ''' HOURS_TO_DAY.
        ''' </summary>
        Protected Const HOURS_TO_DAY As Decimal = 24
        Protected Const SECONDS_TO_MINUTE As Decimal = 60
        ''' <summary>
        ''' Friend rather than Protected, so other code in the assembly can read it. Example:
        ''' 1000 kg/s × 0.001102311 = 1.102311 ton/s.
        ''' </summary>
        Friend Const KILOGRAM_TO_SHORT_TON As Decimal = 0.001102311D


#End Region

#Region "Attributes"

        ''' <summary>
        ''' Shared instances, one per unit. AllUnits and Grouping hand out these same instances,
        ''' and lookups elsewhere in this file go by Denotation text, not by instance.
        ''' </summary>
        Public Shared MetricTonPerSecond As IUnit = New mMetricTonPerSecond
        ''' <summary>
        ''' Each field is typed As IUnit. Code that needs members of Unit, such as UsesDensity or
        ''' the density conversions, has to cast, as ToMassFlow does with CType.
        ''' </summary>
        Public Shared MetricTonPerMinute As IUnit = New mMetricTonPerMinute
        Public Shared MetricTonPerHour As IUnit = New mMetricTonPerHour
        Public Shared MetricTonPerDay As IUnit = New mMetricTonPerDay
        ''' <summary>
        ''' Only t/h and t/d of the metric-ton family appear in Grouping subset 2. t/s, t/min and
        ''' t/y are listed only in AllUnits.
        ''' </summary>
        Public Shared MetricTonPerYear As IUnit = New mMetricTonPerYear

        ''' <summary>
        ''' This one instance is what Unit.BaseUnit, the kg/s constructor overloads, ToMassFlow and
        ''' the MassFlow constructor's fallback case all refer to.
        ''' </summary>
        Public Shared KiloPerSecond As IUnit = New mKiloPerSecond
        Public Shared KiloPerMinute As IUnit = New mKiloPerMinute
        Public Shared KiloPerHour As IUnit = New mKiloPerHour
        Public Shared KiloPerDay As IUnit = New mKiloPerDay
        ''' <summary>
        ''' No per-year unit of any family appears in either Grouping subset. They are offered only
        ''' through AllUnits.
        ''' </summary>
        Public Shared KiloPerYear As IUnit = New mKiloPerYear


        ''' <summary>
        ''' Subset 2 lists l/s, l/min, l/hr and l/day. Subset 1 lists all of those except l/s.
        ''' </summary>
        Public Shared LitrePerSecond As IUnit = New mLitrePerSecond
        Public Shared LitrePerMinute As IUnit = New mLitrePerMinute
        Public Shared LitrePerHour As IUnit = New mLitrePerHour
        Public Shared LitrePerDay As IUnit = New mLitrePerDay
        Public Shared LitrePerYear As IUnit = New mLitrePerYear


        ''' <summary>
        ''' Both Grouping subsets take USgal/s, USgpm and the per-day unit, and both leave out USgph
        ''' and USgpy.
        ''' </summary>
        Public Shared USGallonPerSecond As IUnit = New mUSGallonPerSecond
        Public Shared USGallonPerMinute As IUnit = New mUSGallonPerMinute
        Public Shared USGallonPerHour As IUnit = New mUSGallonPerHour
        Public Shared USGallonPerDay As IUnit = New mUSGallonPerDay
        Public Shared USGallonPerYear As IUnit = New mUSGallonPerYear

        ''' <summary>
        ''' Grouping coverage matches the US gallons: per second, per minute and per day in both
        ''' subsets, with per hour and per year in AllUnits only.
        ''' </summary>
        Public Shared ImpGallonPerSecond As IUnit = New mIMPGallonPerSecond
        Public Shared ImpGallonPerMinute As IUnit = New mIMPGallonPerMinute
        Public Shared ImpGallonPerHour As IUnit = New mIMPGallonPerHour
        Public Shared ImpGallonPerDay As IUnit = New mIMPGallonPerDay
        Public Shared ImpGallonPerYear As IUnit = New mIMPGallonPerYear

        ''' <summary>
        ''' None of the five CU ft units is in either Grouping subset. cfm, declared last, is the
        ''' only cubic-feet unit that subset 2 offers.
        ''' </summary>
        Public Shared CubicFeetPerSecond As IUnit = New mCubicFeetPerSecond
        Public Shared CubicFeetPerMinute As IUnit = New mCubicFeetPerMinute
        Public Shared CubicFeetPerHour As IUnit = New mCubicFeetPerHour
        Public Shared CubicFeetPerDay As IUnit = New mCubicFeetPerDay
        Public Shared CubicFeetPerYear As IUnit = New mCubicFeetPerYear

        ''' <summary>
        ''' The cubic-metre units for second, minute, hour and day are in both Grouping subsets. No
        ''' other volume family is listed that fully in subset 1.
        ''' </summary>
        Public Shared CubicMetrePerSeconde As IUnit = New mCubicMetrePerSeconde
        Public Shared CubicMetrePerMinute As IUnit = New mCubicMetrePerMinute
        Public Shared CubicMetrePerHour As IUnit = New mCubicMetrePerHour
        Public Shared CubicMetrePerDay As IUnit = New mCubicMeterPerDay
        Public Shared CubicMetrePerYear As IUnit = New mCubicMeterPerYear

        ''' <summary>
        ''' The four pound units below per year are all in Grouping subset 2 and none is in subset
        ''' 1, because subset 1 holds volume units only.
        ''' </summary>
        Public Shared PoundsPerSeconde As IUnit = New mPoundsPerSeconde
        Public Shared PoundsPerMinute As IUnit = New mPoundsPerMinute
        Public Shared PoundsPerHour As IUnit = New mPoundsPerHour
        Public Shared PoundsPerDay As IUnit = New mPoundsPerDay
        Public Shared PoundsPerYear As IUnit = New mPoundsPerYear

        ''' <summary>
        ''' The short-ton family is listed in AllUnits only and appears in no Grouping subset.
        ''' </summary>
        Public Shared ShortTonPerSecond As IUnit = New mShortTonPerSecond
        Public Shared ShortTonPerMinute As IUnit = New mShortTonPerMinute
        Public Shared ShortTonPerHour As IUnit = New mShortTonPerHour
        Public Shared ShortTonPerDay As IUnit = New mShortTonPerDay
        Public Shared ShortTonPerYear As IUnit = New mShortTonPerYear

        ''' <summary>
        ''' cfm is the last entry of both AllUnits and Grouping subset 2. It is a separate instance
        ''' from CubicFeetPerMinute with its own Denotation, so either one can be selected by name.
        ''' </summary>
        Public Shared cfm As IUnit = New mcfm

        ''' <summary>
        ''' This is declared after KiloPerSecond because shared fields initialise in declaration
        ''' order. If it were moved above, BaseUnit would be Nothing.
        ''' </summary>
        Public Shared BaseUnit As Unit = KiloPerSecond
        ''' <summary>
        ''' 1 kg/m³.
        ''' </summary>
        Public Shared BaseDensity As Density = New Density(1, GalviNor.Common.Units.Density.Unit.KiloPerCubicMeter)

        ''' <summary>
        ''' False unless a subclass constructor sets it. Mass units set False and volume units
        ''' set True. The Boolean constructors let a caller override that default, and Value
        ''' applies density only when this is True.
        ''' </summary>
        Protected mboolUsesDensity As Boolean = False

#End Region

#Region "Constants"

        ''' <summary>
        ''' This is the index Grouping treats as the full list. Any index of zero or below
        ''' returns AllUnits.
        ''' </summary>
        Public Const ALL_UNITS_LIST_INDEX As Integer = 0
        ''' <summary>
        ''' These values equal the integer symbols passed as literals in the mCubicMeterPerDay,
        ''' mUSGallonPerDay, mIMPGallonPerDay, mLitrePerDay and mcfm constructors. A change has
        ''' to be made in both places.
        ''' </summary>
        Private Const STR_CUBIC_METER_PER_DAY As Integer = 102
        Private Const STR_US_GALLON_PER_DAY As Integer = 103
        Private Const STR_IMP_GALLON_PER_DAY As Integer = 11058
        Private Const STR_LITRE_PER_DAY As Integer = 148
        Private Const STR_CFM As Integer = 111
        Private Const STR_ACFM As Integer = 112
        Private Const STR_SCFM As Integer = 113

#End Region

#Region "Properties"

        ''' <summary>
        ''' Index 1 gives a volume-only subset. Index 2 gives a mixed mass and volume subset
        ''' that ends with cfm. Any index above 2 gives an empty list. Each call builds a new
        ''' list, so callers may change it freely.
        ''' </summary>
        Public Overloads Overrides ReadOnly Property Grouping(ByVal Index As Integer) As IEnumerable(Of IUnit)
            Get
                ' Every index of zero or below is caught here, so the Select Case below only ever
                ' sees positive indexes.
                If Index <= 0 Then
                    Return Me.AllUnits
                Else
                    ' A fresh list, filled according to Index and returned even when no Case adds
                    ' anything to it.
                    Dim Groups As New List(Of IUnit)
                    Select Case Index
                        Case 0
                            Return Me.AllUnits
                        Case 1
                            ' Subset 1 holds 13 volume units: three litre, three US-gallon, three
                            ' imperial-gallon and four cubic-metre units. It has no mass unit, no
                            ' per-hour gallon unit and no cubic-feet unit.
                            Groups.Add(LitrePerMinute)
                            Groups.Add(LitrePerHour)
                            Groups.Add(LitrePerDay)
                            Groups.Add(USGallonPerSecond)
                            Groups.Add(USGallonPerMinute)
                            Groups.Add(USGallonPerDay)
                            Groups.Add(ImpGallonPerSecond)
                            Groups.Add(ImpGallonPerMinute)
                            Groups.Add(ImpGallonPerDay)
                            Groups.Add(CubicMetrePerSeconde)
                            Groups.Add(CubicMetrePerMinute)
                            Groups.Add(CubicMetrePerHour)
                            Groups.Add(CubicMetrePerDay)
                        Case 2
                            ' Subset 2 holds 24 units. First come nine mass units (t/h, t/d, kg/s,
                            ' kg/min, kg/day and four pound units), then 15 volume units, with cfm
                            ' last.
                            Groups.Add(MetricTonPerHour)
                            Groups.Add(MetricTonPerDay)
                            Groups.Add(KiloPerSecond)
                            Groups.Add(KiloPerMinute)
                            Groups.Add(KiloPerDay)
                            Groups.Add(LitrePerSecond)
                            Groups.Add(LitrePerMinute)
                            Groups.Add(LitrePerHour)
                            Groups.Add(LitrePerDay)
                            Groups.Add(PoundsPerSeconde)
                            Groups.Add(PoundsPerMinute)
                            Groups.Add(PoundsPerHour)
                            Groups.Add(PoundsPerDay)
                            Groups.Add(USGallonPerSecond)
                            Groups.Add(USGallonPerMinute)
                            Groups.Add(USGallonPerDay)
                            Groups.Add(ImpGallonPerSecond)
                            Groups.Add(ImpGallonPerMinute)
                            Groups.Add(ImpGallonPerDay)
                            Groups.Add(CubicMetrePerSeconde)
                            Groups.Add(CubicMetrePerMinute)
                            Groups.Add(CubicMetrePerHour)
                            Groups.Add(CubicMetrePerDay)
                            Groups.Add(cfm)

                    End Select
                    ' For an Index of 3 or above no Case matches, so this returns the empty list
                    ' rather than Nothing.
                    Return Groups
                End If
            End Get
        End Property

        ''' <summary>
        ''' The Value getter, the Value setter and CurrentUnitDenotation read this to choose between
        ''' the density conversions and the plain ones. The Density setter does not consult it. It
        ''' calls ToBaseUnitDensity directly, which leaves a mass unit's number unchanged.
        ''' </summary>
        Public ReadOnly Property UsesDensity As Boolean
            Get
                Return mboolUsesDensity
            End Get
        End Property


        ''' <summary>
        ''' Depends on UnitsParameters.HOURS_PER_YEAR, so changing that constant rescales every
        ''' per-year unit in this file. The quotient carries a fraction when that constant is
        ''' not a multiple of 24.
        ''' </summary>
        Protected ReadOnly Property DAY_TO_YEAR As Decimal
            Get
                ' Recomputed on each read, since this is a property and not a constant. As an
                ' illustration, a HOURS_PER_YEAR of 8760 would give 365 days, and a per-year unit
                ' would then carry 86 400 × 365 = 31 536 000 seconds.
                Return UnitsParameters.HOURS_PER_YEAR / 24
            End Get
        End Property

        ''' <summary>
        ''' Built fresh on each call, so callers may add or remove entries without affecting
        ''' later calls. CurrentUnitDenotation searches this list in this order, and the first
        ''' Denotation match wins.
        ''' </summary>
        Public Overloads Overrides ReadOnly Property AllUnits As IEnumerable(Of IUnit)
            Get
                ' The list has 46 entries: nine families of five time bases each, then cfm. Each
                ' call creates a new list, so Grouping with an index of zero or below also returns
                ' a fresh one.
                Dim Units As New List(Of IUnit)
                Units.Add(MetricTonPerSecond)
                Units.Add(MetricTonPerMinute)
                Units.Add(MetricTonPerHour)
                Units.Add(MetricTonPerDay)
                Units.Add(MetricTonPerYear)

                Units.Add(KiloPerSecond)
                Units.Add(KiloPerMinute)
                Units.Add(KiloPerHour)
                Units.Add(KiloPerDay)
                Units.Add(KiloPerYear)

                Units.Add(LitrePerSecond)
                Units.Add(LitrePerMinute)
                Units.Add(LitrePerHour)
                Units.Add(LitrePerDay)
                Units.Add(LitrePerYear)

                Units.Add(PoundsPerSeconde)
                Units.Add(PoundsPerMinute)
                Units.Add(PoundsPerHour)
                Units.Add(PoundsPerDay)
                Units.Add(PoundsPerYear)

                Units.Add(USGallonPerSecond)
                Units.Add(USGallonPerMinute)
                Units.Add(USGallonPerHour)
                Units.Add(USGallonPerDay)
                Units.Add(USGallonPerYear)

                Units.Add(ImpGallonPerSecond)
                Units.Add(ImpGallonPerMinute)
                Units.Add(ImpGallonPerHour)
                Units.Add(ImpGallonPerDay)
                Units.Add(ImpGallonPerYear)

                Units.Add(CubicMetrePerSeconde)
                Units.Add(CubicMetrePerMinute)
                Units.Add(CubicMetrePerHour)
                Units.Add(CubicMetrePerDay)
                Units.Add(CubicMetrePerYear)

                Units.Add(CubicFeetPerSecond)
                Units.Add(CubicFeetPerMinute)
                Units.Add(CubicFeetPerHour)
                Units.Add(CubicFeetPerDay)
                Units.Add(CubicFeetPerYear)

                Units.Add(ShortTonPerSecond)
                Units.Add(ShortTonPerMinute)
                Units.Add(ShortTonPerHour)
                Units.Add(ShortTonPerDay)
                Units.Add(ShortTonPerYear)

                ' cfm and CubicFeetPerMinute are both listed, each with its own Denotation. For 1
                ' kg/s at 1000 kg/m³, cfm gives 0.06 × 35.31466247 = 2.1188797482, while CU ft/min
                ' gives 2.118879748277088.
                Units.Add(cfm)

                Return Units
            End Get
        End Property

#End Region

#Region "Constructors & Destructors"

        ''' <summary>
        ''' Used by the units whose symbol is a literal string, such as kg/s or USgph.
        ''' </summary>
        Public Sub New(ByVal Symbol As String, ByVal Denotation As String)
            MyBase.New(Symbol, Denotation)
        End Sub

        ''' <summary>
        ''' Used by the five units that pass an integer symbol: l/day, US and imperial gallons per
        ''' day, cubic metres per day and cfm. Those integers equal the STR_ constants declared
        ''' above.
        ''' </summary>
        Public Sub New(ByVal SymbolIndex As Integer, ByVal Denotation As String)
            MyBase.New(SymbolIndex, Denotation)
        End Sub

#End Region

        ''' <summary>
        ''' Converts kg/s into this unit using the density in kg/m³. Every implementation
        ''' returns Decimal.MaxValue when Value or Density fails UnitUtil.IsValidNumber. Mass
        ''' units do nothing else with the density.
        ''' </summary>
        Public MustOverride Function FromBaseUnitDensity(ByVal Value As Decimal, ByVal Density As Density) As Decimal

        ''' <summary>
        ''' The inverse of FromBaseUnitDensity, into kg/s. Every implementation returns
        ''' Decimal.MaxValue when Density fails UnitUtil.IsValidNumber.
        ''' </summary>
        Public MustOverride Function ToBaseUnitDensity(ByVal Value As Decimal, ByVal Density As Density) As Decimal

#Region "Inner classes"

        ''' <summary>
        ''' The base unit itself. Both directions return the value unchanged, and density is
        ''' only validated.
        ''' </summary>
        Protected Class mKiloPerSecond : Inherits Unit

            Public Sub New()
                ' The Denotation Kilogram per second, with spaces, is the text
                ' CurrentUnitDenotation returns and matches for the base unit. The other kilogram
                ' units use one-word denotations.
                MyBase.New("kg/s", "Kilogram per second")
                mboolUsesDensity = False
            End Sub

            ''' <summary>
            ''' With True, the Value getter takes the density branch for this unit.
            ''' FromBaseUnitDensity here only validates the density, so the number stays the same
            ''' unless the density fails IsValidNumber. The Boolean constructor of every mass unit
            ''' in this file behaves this way.
            ''' </summary>
            Public Sub New(ByVal UsesDensity As Boolean)
                MyBase.New("kg/s", "Kilogram per second")
                mboolUsesDensity = UsesDensity
            End Sub

            Public Overloads Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overloads Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                ' Every FromBaseUnit and ToBaseUnit in this file returns Decimal.MaxValue for
                ' a value that fails UnitUtil.IsValidNumber. The marker therefore passes
                ' through conversions unchanged.
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                Else
                    Return Value
                End If
            End Function

            Public Overloads Overrides Function FromBaseUnitDensity(ByVal Value As Decimal, ByVal Density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                ElseIf Not UnitUtil.IsValidNumber(Density) Then
                    Return Decimal.MaxValue
                Else
                    ' Validating the density first means an unusable density still turns a mass
                    ' reading into the marker when this method is called.
                    Return Me.FromBaseUnit(Value)
                End If
            End Function


            Public Overloads Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                Else
                    Return Value
                End If
            End Function

            Public Overloads Overrides Function ToBaseUnitDensity(ByVal Value As Decimal, ByVal Density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                ElseIf Not UnitUtil.IsValidNumber(Density) Then
                    Return Decimal.MaxValue
                Else
                    ' Once both checks pass, the kg/s figure goes through unchanged. The main
                    ' constructor relies on this when it is given the base unit.
                    Return Me.ToBaseUnit(Value)
                End If
            End Function

        End Class

        ''' <summary>
        ''' 1 kg/s is 60 kg/min. The factor is MINUTES_TO_HOUR used as seconds per minute.
        ''' </summary>
        Protected Class mKiloPerMinute : Inherits Unit

            Public Sub New()
                ' The Denotation KiloPerMinute has no spaces, unlike the kg/s unit, so names
                ' passed to CurrentUnitDenotation must follow each unit's own form exactly.
                MyBase.New("kg/min", "KiloPerMinute")
                mboolUsesDensity = False
            End Sub

            Public Sub New(ByVal UsesDensity As Boolean)
                MyBase.New("kg/min", "KiloPerMinute")
                mboolUsesDensity = UsesDensity
            End Sub

            Public Overloads Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overloads Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                Else
                    ' Example: 2.5 kg/s × 60 = 150 kg/min.
                    Return Value * MINUTES_TO_HOUR
                End If
            End Function

            Public Overloads Overrides Function FromBaseUnitDensity(ByVal Value As Decimal, ByVal Density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                ElseIf Not UnitUtil.IsValidNumber(Density) Then
                    Return Decimal.MaxValue
                Else
                    Return Me.FromBaseUnit(Value)
                End If
            End Function


            Public Overloads Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                Else
                    ' Example: 150 kg/min / 60 = 2.5 kg/s, the inverse of FromBaseUnit.
                    Return Value / MINUTES_TO_HOUR
                End If
            End Function

            Public Overloads Overrides Function ToBaseUnitDensity(ByVal Value As Decimal, ByVal Density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                ElseIf Not UnitUtil.IsValidNumber(Density) Then
                    Return Decimal.MaxValue
                Else
                    ' The density is checked but never used, so reading and writing give the same
                    ' numbers at any density that passes IsValidNumber.
                    Return Me.ToBaseUnit(Value)
                End If
            End Function

        End Class

        ''' <summary>
        ''' 1 kg/s is 60 × 60 = 3600 kg/h.
        ''' </summary>
        Protected Class mKiloPerHour : Inherits Unit

            Public Sub New()
                MyBase.New("kg/h", "KiloPerHour")
                mboolUsesDensity = False
            End Sub

            Public Sub New(ByVal UsesDensity As Boolean)
                MyBase.New("kg/h", "KiloPerHour")
                mboolUsesDensity = UsesDensity
            End Sub

            Public Overloads Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overloads Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                Else
                    ' Two multiplications by 60 stand in for 3600. Example: 0.25 kg/s gives 900
                    ' kg/h.
                    Return Value * MINUTES_TO_HOUR * MINUTES_TO_HOUR
                End If
            End Function

            Public Overloads Overrides Function FromBaseUnitDensity(ByVal Value As Decimal, ByVal Density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                ElseIf Not UnitUtil.IsValidNumber(Density) Then
                    Return Decimal.MaxValue
                Else
                    Return Me.FromBaseUnit(Value)
                End If
            End Function


            Public Overloads Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                Else
                    ' Example: 900 kg/h / 60 / 60 = 0.25 kg/s. Dividing twice matches one division
                    ' by 3600 up to Decimal rounding.
                    Return Value / MINUTES_TO_HOUR / MINUTES_TO_HOUR
                End If
            End Function

            Public Overloads Overrides Function ToBaseUnitDensity(ByVal Value As Decimal, ByVal Density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                ElseIf Not UnitUtil.IsValidNumber(Density) Then
                    Return Decimal.MaxValue
                Else
                    Return Me.ToBaseUnit(Value)
                End If
            End Function

        End Class

        ''' <summary>
        ''' 1 kg/s is 60 × 1440 = 86 400 kg/day.
        ''' </summary>
        Protected Class mKiloPerDay : Inherits Unit

            Public Sub New()
                MyBase.New("kg/day", "KiloPerDay")
                mboolUsesDensity = False
            End Sub

            Public Sub New(ByVal UsesDensity As Boolean)
                MyBase.New("kg/day", "KiloPerDay")
                mboolUsesDensity = UsesDensity
            End Sub

            Public Overloads Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overloads Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                Else
                    ' MINUTES_TO_HOUR supplies seconds per minute here and MINUTE_TO_DAY supplies
                    ' minutes per day, giving 86 400.
                    Return Value * MINUTES_TO_HOUR * MINUTE_TO_DAY
                End If
            End Function

            Public Overloads Overrides Function FromBaseUnitDensity(ByVal Value As Decimal, ByVal Density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                ElseIf Not UnitUtil.IsValidNumber(Density) Then
                    Return Decimal.MaxValue
                Else
                    Return Me.FromBaseUnit(Value)
                End If
            End Function

            Public Overloads Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                Else
                    ' Example: 43 200 kg/day / 60 / 1440 = 0.5 kg/s. A quotient that does not
                    ' divide evenly is rounded to Decimal's 28 or 29 significant digits.
                    Return Value / MINUTES_TO_HOUR / MINUTE_TO_DAY
                End If
            End Function

            Public Overloads Overrides Function ToBaseUnitDensity(ByVal Value As Decimal, ByVal Density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                ElseIf Not UnitUtil.IsValidNumber(Density) Then
                    Return Decimal.MaxValue
                Else
                    Return Me.ToBaseUnit(Value)
                End If
            End Function

        End Class

        ''' <summary>
        ''' The per-day factor of 86 400 times DAY_TO_YEAR, so the result follows
        ''' UnitsParameters.HOURS_PER_YEAR.
        ''' </summary>
        Protected Class mKiloPerYear : Inherits Unit

            Public Sub New()
                MyBase.New("kg/y", "KiloPerYear")
                mboolUsesDensity = False
            End Sub

            Public Sub New(ByVal UsesDensity As Boolean)
                MyBase.New("kg/y", "KiloPerYear")
                mboolUsesDensity = UsesDensity
            End Sub

            Public Overloads Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overloads Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                Else
                    ' DAY_TO_YEAR is read on every call, so this result follows
                    ' UnitsParameters.HOURS_PER_YEAR as it is at the time of the call.
                    Return Value * MINUTES_TO_HOUR * MINUTE_TO_DAY * DAY_TO_YEAR
                End If
            End Function

            Public Overloads Overrides Function FromBaseUnitDensity(ByVal Value As Decimal, ByVal Density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                ElseIf Not UnitUtil.IsValidNumber(Density) Then
                    Return Decimal.MaxValue
                Else
                    Return Me.FromBaseUnit(Value)
                End If
            End Function

            Public Overloads Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                Else
                    ' Divides by the same three factors that FromBaseUnit multiplies by. The round
                    ' trip matches up to Decimal rounding, which can show when DAY_TO_YEAR is
                    ' fractional.
                    Return Value / MINUTES_TO_HOUR / MINUTE_TO_DAY / DAY_TO_YEAR
                End If
            End Function

            Public Overloads Overrides Function ToBaseUnitDensity(ByVal Value As Decimal, ByVal Density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                ElseIf Not UnitUtil.IsValidNumber(Density) Then
                    Return Decimal.MaxValue
                Else
                    Return Me.ToBaseUnit(Value)
                End If
            End Function

        End Class

        ''' <summary>
        ''' 1000 kg/s is 1 t/s. ToBaseUnit divides by 0.001, which is the same as multiplying by
        ''' 1000.
        ''' </summary>
        Protected Class mMetricTonPerSecond : Inherits Unit

            Public Sub New()
                MyBase.New("t/s", "MetricTonPerSecond")
                mboolUsesDensity = False
            End Sub

            Public Sub New(ByVal UsesDensity As Boolean)
                MyBase.New("t/s", "MetricTonPerSecond")
                mboolUsesDensity = UsesDensity
            End Sub

            Public Overloads Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overloads Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                Else
                    ' Example: 2500 kg/s × 0.001 = 2.5 t/s.
                    Return Value * KILO_TO_METRICTON
                End If
            End Function

            Public Overloads Overrides Function FromBaseUnitDensity(ByVal Value As Decimal, ByVal Density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                ElseIf Not UnitUtil.IsValidNumber(Density) Then
                    Return Decimal.MaxValue
                Else
                    Return Me.FromBaseUnit(Value)
                End If
            End Function

            Public Overloads Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                Else
                    ' Example: 2.5 t/s / 0.001 = 2500 kg/s.
                    Return Value / KILO_TO_METRICTON
                End If
            End Function

            Public Overloads Overrides Function ToBaseUnitDensity(ByVal Value As Decimal, ByVal Density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                ElseIf Not UnitUtil.IsValidNumber(Density) Then
                    Return Decimal.MaxValue
                Else
                    Return Me.ToBaseUnit(Value)
                End If
            End Function

        End Class

        ''' <summary>
        ''' 1 kg/s × 0.001 × 60 = 0.06 t/min.
        ''' </summary>
        Protected Class mMetricTonPerMinute : Inherits Unit

            Public Sub New()
                MyBase.New("t/min", "MetricTonPerMinute")
                mboolUsesDensity = False
            End Sub

            Public Sub New(ByVal UsesDensity As Boolean)
                MyBase.New("t/min", "MetricTonPerMinute")
                mboolUsesDensity = UsesDensity
            End Sub

            Public Overloads Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overloads Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                Else
                    ' Example: 50 kg/s × 0.001 × 60 = 3 t/min.
                    Return Value * KILO_TO_METRICTON * MINUTES_TO_HOUR
                End If
            End Function

            Public Overloads Overrides Function FromBaseUnitDensity(ByVal Value As Decimal, ByVal Density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                ElseIf Not UnitUtil.IsValidNumber(Density) Then
                    Return Decimal.MaxValue
                Else
                    Return Me.FromBaseUnit(Value)
                End If
            End Function

            Public Overloads Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                Else
                    ' Example: 3 t/min / 0.001 = 3000, then / 60 = 50 kg/s.
                    Return Value / KILO_TO_METRICTON / MINUTES_TO_HOUR
                End If
            End Function

            Public Overloads Overrides Function ToBaseUnitDensity(ByVal Value As Decimal, ByVal Density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                ElseIf Not UnitUtil.IsValidNumber(Density) Then
                    Return Decimal.MaxValue
                Else
                    Return Me.ToBaseUnit(Value)
                End If
            End Function

        End Class

        ''' <summary>
        ''' 1 kg/s × 0.001 × 3600 = 3.6 t/h.
        ''' </summary>
        Protected Class mMetricTonPerHour : Inherits Unit

            Public Sub New()
                ' The MassFlow constructor assigns this instance for an incoming t/h flow, and
                ' Grouping subset 2 lists it.
                MyBase.New("t/h", "MetricTonPerHour")
                mboolUsesDensity = False
            End Sub

            Public Sub New(ByVal UsesDensity As Boolean)
                MyBase.New("t/h", "MetricTonPerHour")
                mboolUsesDensity = UsesDensity
            End Sub

            Public Overloads Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overloads Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                Else
                    ' Example: 2.5 kg/s × 0.001 × 60 × 60 = 9 t/h.
                    Return Value * KILO_TO_METRICTON * MINUTES_TO_HOUR * MINUTES_TO_HOUR
                End If
            End Function

            Public Overloads Overrides Function FromBaseUnitDensity(ByVal Value As Decimal, ByVal Density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                ElseIf Not UnitUtil.IsValidNumber(Density) Then
                    Return Decimal.MaxValue
                Else
                    Return Me.FromBaseUnit(Value)
                End If
            End Function

            Public Overloads Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                Else
                    ' Example: 9 t/h / 0.001 = 9000, / 60 = 150, / 60 = 2.5 kg/s.
                    Return Value / KILO_TO_METRICTON / MINUTES_TO_HOUR / MINUTES_TO_HOUR
                End If
            End Function

            Public Overloads Overrides Function ToBaseUnitDensity(ByVal Value As Decimal, ByVal Density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                ElseIf Not UnitUtil.IsValidNumber(Density) Then
                    Return Decimal.MaxValue
                Else
                    Return Me.ToBaseUnit(Value)
                End If
            End Function

        End Class

        ''' <summary>
        ''' 1 kg/s is 86.4 t/d. ToBaseUnit divides by the same factors in a different order,
        ''' which gives the same product.
        ''' </summary>
        Protected Class mMetricTonPerDay : Inherits Unit

            Public Sub New()
                MyBase.New("t/d", "MetricTonPerDay")
                mboolUsesDensity = False
            End Sub

            Public Sub New(ByVal UsesDensity As Boolean)
                MyBase.New("t/d", "MetricTonPerDay")
                mboolUsesDensity = UsesDensity
            End Sub

            Public Overloads Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overloads Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                Else
                    ' Built as 0.001 × 60 × 60 × 24 with HOURS_TO_DAY, while the kilogram per-day
                    ' unit uses 60 × 1440. Both give 86 400 seconds per day.
                    Return Value * KILO_TO_METRICTON * MINUTES_TO_HOUR * MINUTES_TO_HOUR * HOURS_TO_DAY
                End If
            End Function

            Public Overloads Overrides Function FromBaseUnitDensity(ByVal Value As Decimal, ByVal Density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                ElseIf Not UnitUtil.IsValidNumber(Density) Then
                    Return Decimal.MaxValue
                Else
                    Return Me.FromBaseUnit(Value)
                End If
            End Function

            Public Overloads Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                Else
                    ' Example: 172.8 t/d / 0.001 = 172 800, / 24 = 7200, / 60 = 120, / 60 = 2
                    ' kg/s.
                    Return Value / KILO_TO_METRICTON / HOURS_TO_DAY / MINUTES_TO_HOUR / MINUTES_TO_HOUR
                End If
            End Function

            Public Overloads Overrides Function ToBaseUnitDensity(ByVal Value As Decimal, ByVal Density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                ElseIf Not UnitUtil.IsValidNumber(Density) Then
                    Return Decimal.MaxValue
                Else
                    Return Me.ToBaseUnit(Value)
                End If
            End Function

        End Class

        ''' <summary>
        ''' The per-day metric-ton factor times DAY_TO_YEAR.
        ''' </summary>
        Protected Class mMetricTonPerYear : Inherits Unit

            Public Sub New()
                MyBase.New("t/y", "MetricTonPerYear")
                mboolUsesDensity = False
            End Sub

            Public Sub New(ByVal UsesDensity As Boolean)
                MyBase.New("t/y", "MetricTonPerYear")
                mboolUsesDensity = UsesDensity
            End Sub

            Public Overloads Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overloads Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                Else
                    ' With D standing for DAY_TO_YEAR, 1 kg/s reads 86.4 × D t/y.
                    Return Value * KILO_TO_METRICTON * MINUTES_TO_HOUR * MINUTES_TO_HOUR * HOURS_TO_DAY * DAY_TO_YEAR
                End If
            End Function

            Public Overloads Overrides Function FromBaseUnitDensity(ByVal Value As Decimal, ByVal Density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                ElseIf Not UnitUtil.IsValidNumber(Density) Then
                    Return Decimal.MaxValue
                Else
                    Return Me.FromBaseUnit(Value)
                End If
            End Function

            Public Overloads Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                Else
                    ' Divides by the same five factors that FromBaseUnit multiplies by, so 86.4 ×
                    ' D t/y returns to 1 kg/s up to Decimal rounding.
                    Return Value / KILO_TO_METRICTON / HOURS_TO_DAY / MINUTES_TO_HOUR / MINUTES_TO_HOUR / DAY_TO_YEAR
                End If
            End Function

            Public Overloads Overrides Function ToBaseUnitDensity(ByVal Value As Decimal, ByVal Density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                ElseIf Not UnitUtil.IsValidNumber(Density) Then
                    Return Decimal.MaxValue
                Else
                    Return Me.ToBaseUnit(Value)
                End If
            End Function

        End Class

        ''' <summary>
        ''' The first volume unit, so UsesDensity defaults to True. FromBaseUnit and ToBaseUnit
        ''' apply no factor at all. The litre step happens only in the density methods.
        ''' </summary>
        Protected Class mLitrePerSecond : Inherits Unit

            Public Sub New()
                MyBase.New("l/s", "LitrePerSecond")
                mboolUsesDensity = True
            End Sub

            Public Sub New(ByVal UsesDensity As Boolean)
                MyBase.New("l/s", "LitrePerSecond")
                ' With False, the Value getter and setter use the plain methods, which treat the
                ' number as kg/s with no litre step at all.
                mboolUsesDensity = UsesDensity
            End Sub

            Public Overloads Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overloads Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                Else
                    ' No factor is applied here, since one second is already the base time. The
                    ' division by density and the litre step are left to FromBaseUnitDensity.
                    Return Value
                End If
            End Function

            Public Overloads Overrides Function FromBaseUnitDensity(ByVal Value As Decimal, ByVal Density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                ElseIf Not UnitUtil.IsValidNumber(Density) Then
                    Return Decimal.MaxValue
                Else
                    ' Mass divided by density gives m³/s, and multiplying by 1000 gives
                    ' litres: 0.85 kg/s at 850 kg/m³ is 1 l/s. The density must be above zero
                    ' here, and the Value getter checks for that before calling.
                    Return (Me.FromBaseUnit(Value) / Density.Value(Density.Unit.KiloPerCubicMeter)) * 1000
                End If
            End Function

            Public Overloads Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                Else
                    ' With a density of zero or below, or with UsesDensity False, the Value setter
                    ' stores a number written in l/s as that many kg/s.
                    Return Value
                End If
            End Function

            Public Overloads Overrides Function ToBaseUnitDensity(ByVal Value As Decimal, ByVal Density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                ElseIf Not UnitUtil.IsValidNumber(Density) Then
                    Return Decimal.MaxValue
                Else
                    ' The inverse: 2 l/s at 850 kg/m³ is 2 × 850 / 1000 = 1.7 kg/s.
                    Return (Me.ToBaseUnit(Value) * Density.Value(Density.Unit.KiloPerCubicMeter)) / 1000
                End If
            End Function

        End Class

        ''' <summary>
        ''' Same as litres per second with a time factor of 60, written as a literal rather than
        ''' as MINUTES_TO_HOUR. The literal and the constant must stay equal for the units to
        ''' agree.
        ''' </summary>
        Protected Class mLitrePerMinute : Inherits Unit

            Public Sub New()
                MyBase.New("l/min", "LitrePerMinute")
                mboolUsesDensity = True
            End Sub

            Public Sub New(ByVal UsesDensity As Boolean)
                MyBase.New("l/min", "LitrePerMinute")
                mboolUsesDensity = UsesDensity
            End Sub

            Public Overloads Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overloads Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                Else
                    ' Example: 1.7 kg/s × 60 = 102, the mass per minute that FromBaseUnitDensity
                    ' then divides by the density.
                    Return Value * 60
                End If
            End Function

            Public Overloads Overrides Function FromBaseUnitDensity(ByVal Value As Decimal, ByVal Density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                ElseIf Not UnitUtil.IsValidNumber(Density) Then
                    Return Decimal.MaxValue
                Else
                    ' Example: 1.7 kg/s at 850 kg/m³ gives 102 / 850 = 0.12 m³/min, times 1000 =
                    ' 120 l/min.
                    Return (Me.FromBaseUnit(Value) / Density.Value(Density.Unit.KiloPerCubicMeter)) * 1000
                End If
            End Function

            Public Overloads Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                Else
                    Return Value / 60
                End If
            End Function

            Public Overloads Overrides Function ToBaseUnitDensity(ByVal Value As Decimal, ByVal Density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                ElseIf Not UnitUtil.IsValidNumber(Density) Then
                    Return Decimal.MaxValue
                Else
                    ' Example: 120 l/min / 60 = 2, × 850 = 1700, / 1000 = 1.7 kg/s.
                    Return (Me.ToBaseUnit(Value) * Density.Value(Density.Unit.KiloPerCubicMeter)) / 1000
                End If
            End Function

        End Class

        ''' <summary>
        ''' Example: 0.5 kg/s at 800 kg/m³ gives 0.5 × 3600 = 1800, then 1800 / 800 × 1000 =
        ''' 2250 l/hr.
        ''' </summary>
        Protected Class mLitrePerHour : Inherits Unit

            Public Sub New()
                MyBase.New("l/hr", "LitrePerHour")
                mboolUsesDensity = True
            End Sub

            Public Sub New(ByVal UsesDensity As Boolean)
                MyBase.New("l/hr", "LitrePerHour")
                mboolUsesDensity = UsesDensity
            End Sub

            Public Overloads Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overloads Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                Else
                    ' The two literal 60s give 3600 seconds per hour, the same factor the other
                    ' per-hour units build from MINUTES_TO_HOUR.
                    Return Value * 60 * 60
                End If
            End Function

            Public Overloads Overrides Function FromBaseUnitDensity(ByVal Value As Decimal, ByVal Density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                ElseIf Not UnitUtil.IsValidNumber(Density) Then
                    Return Decimal.MaxValue
                Else
                    Return (Me.FromBaseUnit(Value) / Density.Value(Density.Unit.KiloPerCubicMeter)) * 1000
                End If
            End Function

            Public Overloads Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                Else
                    Return Value / 60 / 60
                End If
            End Function

            Public Overloads Overrides Function ToBaseUnitDensity(ByVal Value As Decimal, ByVal Density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                ElseIf Not UnitUtil.IsValidNumber(Density) Then
                    Return Decimal.MaxValue
                Else
                    ' The inverse of the class example: 2250 l/hr / 3600 = 0.625, × 800 = 500, /
                    ' 1000 = 0.5 kg/s.
                    Return (Me.ToBaseUnit(Value) * Density.Value(Density.Unit.KiloPerCubicMeter)) / 1000
                End If
            End Function

        End Class

        ''' <summary>
        ''' The symbol is given by the integer 148, the same value as STR_LITRE_PER_DAY. The
        ''' time factor is 60 × 1440 = 86 400.
        ''' </summary>
        Protected Class mLitrePerDay : Inherits Unit

            Public Sub New()
                MyBase.New(148, "LitrePerDay")
                mboolUsesDensity = True
            End Sub

            Public Sub New(ByVal UsesDensity As Boolean)
                MyBase.New(148, "LitrePerDay")
                mboolUsesDensity = UsesDensity
            End Sub

            Public Overloads Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overloads Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                Else
                    ' The literal 60 and MINUTE_TO_DAY together give 86 400 seconds per day.
                    Return Value * 60 * MINUTE_TO_DAY
                End If
            End Function

            Public Overloads Overrides Function FromBaseUnitDensity(ByVal Value As Decimal, ByVal Density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                ElseIf Not UnitUtil.IsValidNumber(Density) Then
                    Return Decimal.MaxValue
                Else
                    ' Example: 1 kg/s at 1000 kg/m³ gives 86 400 / 1000 × 1000 = 86 400 l/day.
                    Return (Me.FromBaseUnit(Value) / Density.Value(Density.Unit.KiloPerCubicMeter)) * 1000
                End If
            End Function

            Public Overloads Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                Else
                    Return Value / 60 / MINUTE_TO_DAY
                End If
            End Function

            Public Overloads Overrides Function ToBaseUnitDensity(ByVal Value As Decimal, ByVal Density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                ElseIf Not UnitUtil.IsValidNumber(Density) Then
                    Return Decimal.MaxValue
                Else
                    ' Example: 86 400 l/day / 60 / 1440 = 1, × 1000 / 1000 = 1 kg/s at 1000 kg/m³.
                    Return (Me.ToBaseUnit(Value) * Density.Value(Density.Unit.KiloPerCubicMeter)) / 1000
                End If
            End Function

        End Class

        ''' <summary>
        ''' The time factor is 60 × MINUTE_TO_DAY × DAY_TO_YEAR.
        ''' </summary>
        Protected Class mLitrePerYear : Inherits Unit

            Public Sub New()
                MyBase.New("l/y", "LitrePerYear")
                mboolUsesDensity = True
            End Sub

            Public Sub New(ByVal UsesDensity As Boolean)
                MyBase.New("l/y", "LitrePerYear")
                mboolUsesDensity = UsesDensity
            End Sub

            Public Overloads Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overloads Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                Else
                    ' The literal 60 again stands for seconds per minute, and DAY_TO_YEAR is read
                    ' on each call.
                    Return Value * 60 * MINUTE_TO_DAY * DAY_TO_YEAR
                End If
            End Function

            Public Overloads Overrides Function FromBaseUnitDensity(ByVal Value As Decimal, ByVal Density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                ElseIf Not UnitUtil.IsValidNumber(Density) Then
                    Return Decimal.MaxValue
                Else
                    ' With D standing for DAY_TO_YEAR, 1 kg/s at 1000 kg/m³ reads 86 400 × D l/y.
                    Return (Me.FromBaseUnit(Value) / Density.Value(Density.Unit.KiloPerCubicMeter)) * 1000
                End If
            End Function

            Public Overloads Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                Else
                    Return Value / 60 / MINUTE_TO_DAY / DAY_TO_YEAR
                End If
            End Function

            Public Overloads Overrides Function ToBaseUnitDensity(ByVal Value As Decimal, ByVal Density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                ElseIf Not UnitUtil.IsValidNumber(Density) Then
                    Return Decimal.MaxValue
                Else
                    Return (Me.ToBaseUnit(Value) * Density.Value(Density.Unit.KiloPerCubicMeter)) / 1000
                End If
            End Function

        End Class
        '-------------------------------------------------------------------------------------------------------
        Protected Class mUSGallonPerSecond : Inherits Unit

            ''' <summary>
            ''' Converts through litres: kg/s divided by density in kg/m³, times 1000, times
            ''' LITRE_TO_USGALLON. 1 kg/s at 1000 kg/m³ is 1 l/s, which is 0.2641720372 USgal/s.
            ''' </summary>
            Public Sub New()
                ' The Denotation US gallon per second, with spaces, is the name
                ' CurrentUnitDenotation matches. USgal/s is only the symbol.
                MyBase.New("USgal/s", "US gallon per second")
                mboolUsesDensity = True
            End Sub

            Public Sub New(ByVal UsesDensity As Boolean)
                MyBase.New("USgal/s", "US gallon per second")
                mboolUsesDensity = UsesDensity
            End Sub

            Public Overloads Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    ' The US-gallon, imperial-gallon, cubic-feet, pound, short-ton and cfm units
                    ' report Imperial. The kilogram, metric-ton, litre and cubic-metre units
                    ' report Metric.
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property

            Public Overloads Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                Else
                    Return Value
                End If
            End Function

            Public Overloads Overrides Function FromBaseUnitDensity(ByVal Value As Decimal, ByVal Density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                ElseIf Not UnitUtil.IsValidNumber(Density) Then
                    Return Decimal.MaxValue
                Else
                    ' The order is kg/s, then m³/s by dividing by the density, then litres, then
                    ' gallons. Example: 1 kg/s at 800 kg/m³ is 1.25 l/s, or 1.25 × 0.2641720372 =
                    ' 0.3302150465 USgal/s.
                    Return ((Me.FromBaseUnit(Value) / Density.Value(Density.Unit.KiloPerCubicMeter)) * 1000) * LITRE_TO_USGALLON
                End If
            End Function

            Public Overloads Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                Else
                    Return Value
                End If
            End Function

            Public Overloads Overrides Function ToBaseUnitDensity(ByVal Value As Decimal, ByVal Density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                ElseIf Not UnitUtil.IsValidNumber(Density) Then
                    Return Decimal.MaxValue
                Else
                    ' Divides by the same factor on the way back: 1 USgal/s at 1000 kg/m³ is
                    ' about 3.7854 kg/s.
                    Return ((Me.ToBaseUnit(Value) * Density.Value(Density.Unit.KiloPerCubicMeter)) / 1000) / LITRE_TO_USGALLON
                End If
            End Function

        End Class

        Protected Class mUSGallonPerMinute : Inherits Unit

            ''' <summary>
            ''' A time factor of 60 is applied on the mass side, before the litre and gallon
            ''' steps.
            ''' </summary>
            Public Sub New()
                '//fix for BC3080
                '//changing symbol from "US gpm" to "USgpm"
                MyBase.New("USgpm", "USGallonPerMinute")
                mboolUsesDensity = True
            End Sub

            Public Sub New(ByVal UsesDensity As Boolean)
                '//fix for BC3080
                '//changing symbol from "US gpm" to "USgpm"
                MyBase.New("USgpm", "USGallonPerMinute")
                mboolUsesDensity = UsesDensity
            End Sub

            Public Overloads Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property

            Public Overloads Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                Else
                    ' Example: 1 kg/s × 60 = 60, the mass per minute that FromBaseUnitDensity
                    ' turns into a volume.
                    Return Value * MINUTES_TO_HOUR
                End If
            End Function

            Public Overloads Overrides Function FromBaseUnitDensity(ByVal Value As Decimal, ByVal Density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                ElseIf Not UnitUtil.IsValidNumber(Density) Then
                    Return Decimal.MaxValue
                Else
                    ' Example: 1 kg/s at 1000 kg/m³ gives 60 / 1000 × 1000 = 60 l/min, and 60 ×
                    ' 0.2641720372 = 15.850322232 USgpm.
                    Return ((Me.FromBaseUnit(Value) / Density.Value(Density.Unit.KiloPerCubicMeter)) * 1000) * LITRE_TO_USGALLON
                End If
            End Function

            Public Overloads Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                Else
                    Return Value / MINUTES_TO_HOUR
                End If
            End Function

            Public Overloads Overrides Function ToBaseUnitDensity(ByVal Value As Decimal, ByVal Density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                ElseIf Not UnitUtil.IsValidNumber(Density) Or Density.Value < 0 Then
                    ' A negative density gives the marker here on writing, while
                    ' FromBaseUnitDensity of this unit has no separate negative test. Zero is not
                    ' negative, so a zero density is not caught by this test.
                    Return Decimal.MaxValue
                Else
                    ' Example: 60 USgpm at 1000 kg/m³ gives 60 / 60 = 1, then × 1000 / 1000 =
                    ' 1, then / 0.2641720372 ≈ 3.7854 kg/s.
                    Return ((Me.ToBaseUnit(Value) * Density.Value(Density.Unit.KiloPerCubicMeter)) / 1000) / LITRE_TO_USGALLON
                End If
            End Function

        End Class

        ''' <summary>
        ''' A time factor of 3600. As with the per-minute unit, ToBaseUnitDensity also rejects a
        ''' negative density.
        ''' </summary>
        Protected Class mUSGallonPerHour : Inherits Unit

            Public Sub New()
                MyBase.New("USgph", "USGallonPerHour")
                mboolUsesDensity = True
            End Sub

            Public Sub New(ByVal UsesDensity As Boolean)
                MyBase.New("USgph", "USGallonPerHour")
                mboolUsesDensity = UsesDensity
            End Sub

            Public Overloads Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property

            Public Overloads Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                Else
                    ' Example: 1 kg/s × 60 × 60 = 3600 before the density step.
                    Return Value * MINUTES_TO_HOUR * MINUTES_TO_HOUR
                End If
            End Function

            Public Overloads Overrides Function FromBaseUnitDensity(ByVal Value As Decimal, ByVal Density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                ElseIf Not UnitUtil.IsValidNumber(Density) Then
                    Return Decimal.MaxValue
                Else
                    ' Example: 1 kg/s at 1000 kg/m³ is 3600 l/h, and 3600 × 0.2641720372 =
                    ' 951.01933392 USgph.
                    Return ((Me.FromBaseUnit(Value) / Density.Value(Density.Unit.KiloPerCubicMeter)) * 1000) * LITRE_TO_USGALLON
                End If
            End Function

            Public Overloads Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                Else
                    Return Value / MINUTES_TO_HOUR / MINUTES_TO_HOUR
                End If
            End Function

            Public Overloads Overrides Function ToBaseUnitDensity(ByVal Value As Decimal, ByVal Density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                ElseIf Not UnitUtil.IsValidNumber(Density) Or Density.Value < 0 Then
                    ' As in the per-minute unit, this is reached for a negative density as well as
                    ' for one that IsValidNumber rejects.
                    Return Decimal.MaxValue
                Else
                    ' Example: 951.01933392 USgph at 1000 kg/m³ gives / 3600 × 1000 / 1000 =
                    ' 0.2641720372, then / 0.2641720372 = 1 kg/s.
                    Return ((Me.ToBaseUnit(Value) * Density.Value(Density.Unit.KiloPerCubicMeter)) / 1000) / LITRE_TO_USGALLON
                End If
            End Function

        End Class

        ''' <summary>
        ''' The integer symbol 103 equals STR_US_GALLON_PER_DAY, and the time factor is 86 400.
        ''' A negative density is not rejected here, unlike in the per-minute and per-hour
        ''' gallon units.
        ''' </summary>
        Protected Class mUSGallonPerDay : Inherits Unit

            Public Sub New()
                ' The Denotation US gallon per day is what CurrentUnitDenotation matches. The
                ' symbol comes from the integer 103.
                MyBase.New(103, "US gallon per day")
                mboolUsesDensity = True
            End Sub

            Public Sub New(ByVal UsesDensity As Boolean)
                MyBase.New(103, "US gallon per day")
                mboolUsesDensity = UsesDensity
            End Sub

            Public Overloads Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property

            Public Overloads Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                Else
                    Return Value * MINUTES_TO_HOUR * MINUTE_TO_DAY
                End If
            End Function

            Public Overloads Overrides Function FromBaseUnitDensity(ByVal Value As Decimal, ByVal Density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                ElseIf Not UnitUtil.IsValidNumber(Density) Then
                    Return Decimal.MaxValue
                Else
                    ' Example: 1 kg/s at 1000 kg/m³ is 86 400 l/day, and 86 400 × 0.2641720372 =
                    ' 22 824.46401408 USgal/day.
                    Return ((Me.FromBaseUnit(Value) / Density.Value(Density.Unit.KiloPerCubicMeter)) * 1000) * LITRE_TO_USGALLON
                End If
            End Function

            Public Overloads Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                Else
                    Return Value / MINUTES_TO_HOUR / MINUTE_TO_DAY
                End If
            End Function

            Public Overloads Overrides Function ToBaseUnitDensity(ByVal Value As Decimal, ByVal Density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                ElseIf Not UnitUtil.IsValidNumber(Density) Then
                    Return Decimal.MaxValue
                Else
                    ' Example: 22 824.46401408 USgal/day / 86 400 × 1000 / 1000 = 0.2641720372,
                    ' then / 0.2641720372 = 1 kg/s at 1000 kg/m³.
                    Return ((Me.ToBaseUnit(Value) * Density.Value(Density.Unit.KiloPerCubicMeter)) / 1000) / LITRE_TO_USGALLON
                End If
            End Function

        End Class

        ''' <summary>
        ''' The time factor is 86 400 × DAY_TO_YEAR, and the gallon factor is LITRE_TO_USGALLON.
        ''' </summary>
        Protected Class mUSGallonPerYear : Inherits Unit

            Public Sub New()
                ' USgpy is the symbol. The Denotation US gallon per year is the name
                ' CurrentUnitDenotation matches.
                MyBase.New("USgpy", "US gallon per year")
                mboolUsesDensity = True
            End Sub

            Public Sub New(ByVal UsesDensity As Boolean)
                MyBase.New("USgpy", "US gallon per year")
                mboolUsesDensity = UsesDensity
            End Sub

            Public Overloads Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property

            Public Overloads Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                Else
                    ' DAY_TO_YEAR is read on each call, so the gallon figure follows
                    ' UnitsParameters.HOURS_PER_YEAR.
                    Return Value * MINUTES_TO_HOUR * MINUTE_TO_DAY * DAY_TO_YEAR
                End If
            End Function

            Public Overloads Overrides Function FromBaseUnitDensity(ByVal Value As Decimal, ByVal Density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                ElseIf Not UnitUtil.IsValidNumber(Density) Then
                    Return Decimal.MaxValue
                Else
                    Return ((Me.FromBaseUnit(Value) / Density.Value(Density.Unit.KiloPerCubicMeter)) * 1000) * LITRE_TO_USGALLON
                End If
            End Function

            Public Overloads Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                Else
                    Return Value / MINUTES_TO_HOUR / MINUTE_TO_DAY / DAY_TO_YEAR
                End If
            End Function

            Public Overloads Overrides Function ToBaseUnitDensity(ByVal Value As Decimal, ByVal Density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                ElseIf Not UnitUtil.IsValidNumber(Density) Then
                    Return Decimal.MaxValue
                Else
                    Return ((Me.ToBaseUnit(Value) * Density.Value(Density.Unit.KiloPerCubicMeter)) / 1000) / LITRE_TO_USGALLON
                End If
            End Function

        End Class

        ''' <summary>
        ''' Same path as US gallons but with LITRE_TO_IMPGALLON: 1 l/s is 0.219969157 IMPgal/s.
        ''' </summary>
        Protected Class mIMPGallonPerSecond : Inherits Unit

            Public Sub New()
                ' The Denotation IMP gallon per second is the name CurrentUnitDenotation matches.
                ' IMPgal/s is only the symbol.
                MyBase.New("IMPgal/s", "IMP gallon per second")
                mboolUsesDensity = True
            End Sub

            Public Sub New(ByVal UsesDensity As Boolean)
                MyBase.New("IMPgal/s", "IMP gallon per second")
                mboolUsesDensity = UsesDensity
            End Sub

            Public Overloads Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property

            Public Overloads Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                Else
                    Return Value
                End If
            End Function

            Public Overloads Overrides Function FromBaseUnitDensity(ByVal Value As Decimal, ByVal Density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                ElseIf Not UnitUtil.IsValidNumber(Density) Then
                    Return Decimal.MaxValue
                Else
                    ' Example: 1 kg/s at 800 kg/m³ is 1.25 l/s, and 1.25 × 0.219969157 =
                    ' 0.27496144625 IMPgal/s.
                    Return ((Me.FromBaseUnit(Value) / Density.Value(Density.Unit.KiloPerCubicMeter)) * 1000) * LITRE_TO_IMPGALLON
                End If
            End Function

            Public Overloads Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                Else
                    Return Value
                End If
            End Function

            Public Overloads Overrides Function ToBaseUnitDensity(ByVal Value As Decimal, ByVal Density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                ElseIf Not UnitUtil.IsValidNumber(Density) Then
                    Return Decimal.MaxValue
                Else
                    ' Example: 0.27496144625 IMPgal/s at 800 kg/m³ gives × 800 / 1000 =
                    ' 0.219969157, then / 0.219969157 = 1 kg/s.
                    Return ((Me.ToBaseUnit(Value) * Density.Value(Density.Unit.KiloPerCubicMeter)) / 1000) / LITRE_TO_IMPGALLON
                End If
            End Function

        End Class

        Protected Class mIMPGallonPerMinute : Inherits Unit

            ''' <summary>
            ''' A time factor of 60. ToBaseUnitDensity also rejects a negative density here.
            ''' </summary>
            Public Sub New()
                '//fix for BC3080
                '//changing symbol from "IMP gpm" to "IMPgpm"
                MyBase.New("IMPgpm", "IMPGallonPerMinute")
                mboolUsesDensity = True
            End Sub

            Public Sub New(ByVal UsesDensity As Boolean)
                '//fix for BC3080
                '//changing symbol from "IMP gpm" to "IMPgpm"
                MyBase.New("IMPgpm", "IMPGallonPerMinute")
                mboolUsesDensity = UsesDensity
            End Sub

            Public Overloads Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property

            Public Overloads Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                Else
                    ' Example: 2 kg/s × 60 = 120 before the density step.
                    Return Value * MINUTES_TO_HOUR
                End If
            End Function

            Public Overloads Overrides Function FromBaseUnitDensity(ByVal Value As Decimal, ByVal Density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                ElseIf Not UnitUtil.IsValidNumber(Density) Then
                    Return Decimal.MaxValue
                Else
                    ' Example: 1 kg/s at 1000 kg/m³ is 60 l/min, and 60 × 0.219969157 =
                    ' 13.19814942 IMPgpm.
                    Return ((Me.FromBaseUnit(Value) / Density.Value(Density.Unit.KiloPerCubicMeter)) * 1000) * LITRE_TO_IMPGALLON
                End If
            End Function

            Public Overloads Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                Else
                    Return Value / MINUTES_TO_HOUR
                End If
            End Function

            Public Overloads Overrides Function ToBaseUnitDensity(ByVal Value As Decimal, ByVal Density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                ElseIf Not UnitUtil.IsValidNumber(Density) Or Density.Value < 0 Then
                    ' Reached for a negative density as well as for one that IsValidNumber
                    ' rejects. FromBaseUnitDensity above has no separate negative test.
                    Return Decimal.MaxValue
                Else
                    ' Example: 13.19814942 IMPgpm at 1000 kg/m³ gives / 60 = 0.219969157,
                    ' unchanged by × 1000 / 1000, then / 0.219969157 = 1 kg/s.
                    Return ((Me.ToBaseUnit(Value) * Density.Value(Density.Unit.KiloPerCubicMeter)) / 1000) / LITRE_TO_IMPGALLON
                End If
            End Function

        End Class

        ''' <summary>
        ''' A time factor of 3600. ToBaseUnitDensity also rejects a negative density here.
        ''' </summary>
        Protected Class mIMPGallonPerHour : Inherits Unit

            Public Sub New()
                MyBase.New("IMPgph", "IMPGallonPerHour")
                mboolUsesDensity = True
            End Sub

            Public Sub New(ByVal UsesDensity As Boolean)
                MyBase.New("IMPgph", "IMPGallonPerHour")
                mboolUsesDensity = UsesDensity
            End Sub

            Public Overloads Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property

            Public Overloads Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                Else
                    Return Value * MINUTES_TO_HOUR * MINUTES_TO_HOUR
                End If
            End Function

            Public Overloads Overrides Function FromBaseUnitDensity(ByVal Value As Decimal, ByVal Density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                ElseIf Not UnitUtil.IsValidNumber(Density) Then
                    Return Decimal.MaxValue
                Else
                    ' Example: 1 kg/s at 1000 kg/m³ is 3600 l/h, and 3600 × 0.219969157 =
                    ' 791.8889652 IMPgph.
                    Return ((Me.FromBaseUnit(Value) / Density.Value(Density.Unit.KiloPerCubicMeter)) * 1000) * LITRE_TO_IMPGALLON
                End If
            End Function

            Public Overloads Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                Else
                    Return Value / MINUTES_TO_HOUR / MINUTES_TO_HOUR
                End If
            End Function

            Public Overloads Overrides Function ToBaseUnitDensity(ByVal Value As Decimal, ByVal Density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                ElseIf Not UnitUtil.IsValidNumber(Density) Or Density.Value < 0 Then
                    Return Decimal.MaxValue
                Else
                    ' The division by LITRE_TO_IMPGALLON comes last, after the time and density
                    ' steps, mirroring where FromBaseUnitDensity multiplies it in.
                    Return ((Me.ToBaseUnit(Value) * Density.Value(Density.Unit.KiloPerCubicMeter)) / 1000) / LITRE_TO_IMPGALLON
                End If
            End Function

        End Class

        ''' <summary>
        ''' The integer symbol 11058 equals STR_IMP_GALLON_PER_DAY, and the time factor is 86
        ''' 400. A negative density is not rejected here.
        ''' </summary>
        Protected Class mIMPGallonPerDay : Inherits Unit

            Public Sub New()
                ' The symbol comes from the integer 11058. IMP gallon per day is the name
                ' CurrentUnitDenotation matches.
                MyBase.New(11058, "IMP gallon per day")
                mboolUsesDensity = True
            End Sub

            Public Sub New(ByVal UsesDensity As Boolean)
                MyBase.New(11058, "IMP gallon per day")
                mboolUsesDensity = UsesDensity
            End Sub

            Public Overloads Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property

            Public Overloads Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                Else
                    Return Value * MINUTES_TO_HOUR * MINUTE_TO_DAY
                End If
            End Function

            Public Overloads Overrides Function FromBaseUnitDensity(ByVal Value As Decimal, ByVal Density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                ElseIf Not UnitUtil.IsValidNumber(Density) Then
                    Return Decimal.MaxValue
                Else
                    ' Example: 1 kg/s at 1000 kg/m³ is 86 400 l/day, and 86 400 × 0.219969157 = 19
                    ' 005.3351648 IMPgal/day.
                    Return ((Me.FromBaseUnit(Value) / Density.Value(Density.Unit.KiloPerCubicMeter)) * 1000) * LITRE_TO_IMPGALLON
                End If
            End Function

            Public Overloads Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                Else
                    Return Value / MINUTES_TO_HOUR / MINUTE_TO_DAY
                End If
            End Function

            Public Overloads Overrides Function ToBaseUnitDensity(ByVal Value As Decimal, ByVal Density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                ElseIf Not UnitUtil.IsValidNumber(Density) Then
                    Return Decimal.MaxValue
                Else
                    Return ((Me.ToBaseUnit(Value) * Density.Value(Density.Unit.KiloPerCubicMeter)) / 1000) / LITRE_TO_IMPGALLON
                End If
            End Function

        End Class

        ''' <summary>
        ''' The time factor is 86 400 × DAY_TO_YEAR, with LITRE_TO_IMPGALLON.
        ''' </summary>
        Protected Class mIMPGallonPerYear : Inherits Unit

            Public Sub New()
                ' IMPgpy is the symbol and IMP gallon per year is the name CurrentUnitDenotation
                ' matches.
                MyBase.New("IMPgpy", "IMP gallon per year")
                mboolUsesDensity = True
            End Sub

            Public Sub New(ByVal UsesDensity As Boolean)
                MyBase.New("IMPgpy", "IMP gallon per year")
                mboolUsesDensity = UsesDensity
            End Sub

            Public Overloads Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property

            Public Overloads Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                Else
                    Return Value * MINUTES_TO_HOUR * MINUTE_TO_DAY * DAY_TO_YEAR
                End If
            End Function

            Public Overloads Overrides Function FromBaseUnitDensity(ByVal Value As Decimal, ByVal Density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                ElseIf Not UnitUtil.IsValidNumber(Density) Then
                    Return Decimal.MaxValue
                Else
                    ' With D standing for DAY_TO_YEAR, 1 kg/s at 1000 kg/m³ reads 19 005.3351648 ×
                    ' D IMPgal/y.
                    Return ((Me.FromBaseUnit(Value) / Density.Value(Density.Unit.KiloPerCubicMeter)) * 1000) * LITRE_TO_IMPGALLON
                End If
            End Function

            Public Overloads Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                Else
                    Return Value / MINUTES_TO_HOUR / MINUTE_TO_DAY / DAY_TO_YEAR
                End If
            End Function

            Public Overloads Overrides Function ToBaseUnitDensity(ByVal Value As Decimal, ByVal Density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                ElseIf Not UnitUtil.IsValidNumber(Density) Then
                    Return Decimal.MaxValue
                Else
                    Return ((Me.ToBaseUnit(Value) * Density.Value(Density.Unit.KiloPerCubicMeter)) / 1000) / LITRE_TO_IMPGALLON
                End If
            End Function

        End Class


        ''' <summary>
        ''' Litres times LITRE_TO_CUBICFEET: 1 kg/s at 1000 kg/m³ is 1 l/s, or about 0.0353147
        ''' ft³/s. The symbols in this family contain a space.
        ''' </summary>
        Protected Class mCubicFeetPerSecond : Inherits Unit

            Public Sub New()
                ' The Denotation cubic feet per second is lower case. Matching is case-sensitive,
                ' so Cubic feet per second would not select this unit.
                MyBase.New("CU ft/s", "cubic feet per second")
                mboolUsesDensity = True
            End Sub

            Public Sub New(ByVal UsesDensity As Boolean)
                MyBase.New("CU ft/s", "cubic feet per second")
                mboolUsesDensity = UsesDensity
            End Sub

            Public Overloads Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property

            Public Overloads Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                Else
                    Return Value
                End If
            End Function

            Public Overloads Overrides Function FromBaseUnitDensity(ByVal Value As Decimal, ByVal Density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                ElseIf Not UnitUtil.IsValidNumber(Density) Then
                    Return Decimal.MaxValue
                Else
                    ' Example: 2 kg/s at 500 kg/m³ is 0.004 m³/s, or 4 l/s, and 4 ×
                    ' 0.0353146624712848 = 0.1412586498851392 ft³/s.
                    Return ((Me.FromBaseUnit(Value) / Density.Value(Density.Unit.KiloPerCubicMeter)) * 1000) * LITRE_TO_CUBICFEET
                End If
            End Function

            Public Overloads Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                Else
                    Return Value
                End If
            End Function

            Public Overloads Overrides Function ToBaseUnitDensity(ByVal Value As Decimal, ByVal Density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                ElseIf Not UnitUtil.IsValidNumber(Density) Then
                    Return Decimal.MaxValue
                Else
                    ' Example: 1 ft³/s at 1000 kg/m³ gives × 1000 / 1000 = 1, then 1 /
                    ' 0.0353146624712848 ≈ 28.3168 kg/s.
                    Return (((Me.ToBaseUnit(Value) * Density.Value(Density.Unit.KiloPerCubicMeter)) / 1000) / LITRE_TO_CUBICFEET)
                End If
            End Function

        End Class

        ''' <summary>
        ''' A time factor of 60. This is the same quantity as cfm, but it uses the longer
        ''' cubic-feet factor, so the two results differ only from about the eleventh
        ''' significant digit.
        ''' </summary>
        Protected Class mCubicFeetPerMinute : Inherits Unit

            Public Sub New()
                ' The Denotation cubic feet per minute differs from cfm's Cubic feet minute, so
                ' each unit is chosen by its own name.
                MyBase.New("CU ft/min", "cubic feet per minute")
                mboolUsesDensity = True
            End Sub

            Public Sub New(ByVal UsesDensity As Boolean)
                MyBase.New("CU ft/min", "cubic feet per minute")
                mboolUsesDensity = UsesDensity
            End Sub

            Public Overloads Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property

            Public Overloads Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                Else
                    Return Value * MINUTES_TO_HOUR
                End If
            End Function

            Public Overloads Overrides Function FromBaseUnitDensity(ByVal Value As Decimal, ByVal Density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                ElseIf Not UnitUtil.IsValidNumber(Density) Then
                    Return Decimal.MaxValue
                Else
                    ' Example: 1 kg/s at 1000 kg/m³ is 60 l/min, and 60 × 0.0353146624712848 =
                    ' 2.118879748277088 CU ft/min.
                    Return ((Me.FromBaseUnit(Value) / Density.Value(Density.Unit.KiloPerCubicMeter)) * 1000) * LITRE_TO_CUBICFEET
                End If
            End Function

            Public Overloads Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                Else
                    Return Value / MINUTES_TO_HOUR
                End If
            End Function

            Public Overloads Overrides Function ToBaseUnitDensity(ByVal Value As Decimal, ByVal Density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                ElseIf Not UnitUtil.IsValidNumber(Density) Then
                    Return Decimal.MaxValue
                Else
                    Return (((Me.ToBaseUnit(Value) * Density.Value(Density.Unit.KiloPerCubicMeter)) / 1000) / LITRE_TO_CUBICFEET)
                End If
            End Function

        End Class

        ''' <summary>
        ''' Example: 1 kg/s at 1000 kg/m³ gives 3600 × 0.0353146624712848 ≈ 127.1328 ft³/h.
        ''' </summary>
        Protected Class mCubicFeetPerHour : Inherits Unit

            Public Sub New()
                MyBase.New("CU ft/h", "cubic feet per hour")
                mboolUsesDensity = True
            End Sub

            Public Sub New(ByVal UsesDensity As Boolean)
                MyBase.New("CU ft/h", "cubic feet per hour")
                mboolUsesDensity = UsesDensity
            End Sub

            Public Overloads Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property

            Public Overloads Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                Else
                    Return Value * MINUTES_TO_HOUR * MINUTES_TO_HOUR
                End If
            End Function

            Public Overloads Overrides Function FromBaseUnitDensity(ByVal Value As Decimal, ByVal Density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                ElseIf Not UnitUtil.IsValidNumber(Density) Then
                    Return Decimal.MaxValue
                Else
                    Return ((Me.FromBaseUnit(Value) / Density.Value(Density.Unit.KiloPerCubicMeter)) * 1000) * LITRE_TO_CUBICFEET
                End If
            End Function

            Public Overloads Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                Else
                    Return Value / MINUTES_TO_HOUR / MINUTES_TO_HOUR
                End If
            End Function

            Public Overloads Overrides Function ToBaseUnitDensity(ByVal Value As Decimal, ByVal Density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                ElseIf Not UnitUtil.IsValidNumber(Density) Then
                    Return Decimal.MaxValue
                Else
                    ' Example: 127.13278489662528 ft³/h at 1000 kg/m³ gives / 3600 =
                    ' 0.0353146624712848, then / 0.0353146624712848 = 1 kg/s.
                    Return (((Me.ToBaseUnit(Value) * Density.Value(Density.Unit.KiloPerCubicMeter)) / 1000) / LITRE_TO_CUBICFEET)
                End If
            End Function

        End Class

        ''' <summary>
        ''' A time factor of 60 × 60 × 24 = 86 400, built from HOURS_TO_DAY rather than
        ''' MINUTE_TO_DAY.
        ''' </summary>
        Protected Class mCubicFeetPerDay : Inherits Unit

            Public Sub New()
                MyBase.New("CU ft/d", "cubic feet per day")
                mboolUsesDensity = True
            End Sub

            Public Sub New(ByVal UsesDensity As Boolean)
                MyBase.New("CU ft/d", "cubic feet per day")
                mboolUsesDensity = UsesDensity
            End Sub

            Public Overloads Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property

            Public Overloads Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                Else
                    Return Value * MINUTES_TO_HOUR * MINUTES_TO_HOUR * HOURS_TO_DAY
                End If
            End Function

            Public Overloads Overrides Function FromBaseUnitDensity(ByVal Value As Decimal, ByVal Density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                ElseIf Not UnitUtil.IsValidNumber(Density) Then
                    Return Decimal.MaxValue
                Else
                    ' Example: 1 kg/s at 1000 kg/m³ is 86 400 l/day, and 86 400 ×
                    ' 0.0353146624712848 ≈ 3051.1868 CU ft/d.
                    Return ((Me.FromBaseUnit(Value) / Density.Value(Density.Unit.KiloPerCubicMeter)) * 1000) * LITRE_TO_CUBICFEET
                End If
            End Function

            Public Overloads Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                Else
                    Return Value / MINUTES_TO_HOUR / MINUTES_TO_HOUR / HOURS_TO_DAY
                End If
            End Function

            Public Overloads Overrides Function ToBaseUnitDensity(ByVal Value As Decimal, ByVal Density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                ElseIf Not UnitUtil.IsValidNumber(Density) Then
                    Return Decimal.MaxValue
                Else
                    Return (((Me.ToBaseUnit(Value) * Density.Value(Density.Unit.KiloPerCubicMeter)) / 1000) / LITRE_TO_CUBICFEET)
                End If
            End Function

        End Class

        ''' <summary>
        ''' The time factor is 86 400 × DAY_TO_YEAR, with LITRE_TO_CUBICFEET.
        ''' </summary>
        Protected Class mCubicFeetPerYear : Inherits Unit

            Public Sub New()
                MyBase.New("CU ft/y", "cubic feet per year")
                mboolUsesDensity = True
            End Sub

            Public Sub New(ByVal UsesDensity As Boolean)
                MyBase.New("CU ft/y", "cubic feet per year")
                mboolUsesDensity = UsesDensity
            End Sub

            Public Overloads Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property

            Public Overloads Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                Else
                    ' The day factor comes from HOURS_TO_DAY, then DAY_TO_YEAR is applied, the
                    ' same chain as the cubic-feet per-day unit.
                    Return Value * MINUTES_TO_HOUR * MINUTES_TO_HOUR * HOURS_TO_DAY * DAY_TO_YEAR
                End If
            End Function

            Public Overloads Overrides Function FromBaseUnitDensity(ByVal Value As Decimal, ByVal Density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                ElseIf Not UnitUtil.IsValidNumber(Density) Then
                    Return Decimal.MaxValue
                Else
                    Return ((Me.FromBaseUnit(Value) / Density.Value(Density.Unit.KiloPerCubicMeter)) * 1000) * LITRE_TO_CUBICFEET
                End If
            End Function

            Public Overloads Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                Else
                    Return Value / MINUTES_TO_HOUR / MINUTES_TO_HOUR / HOURS_TO_DAY / DAY_TO_YEAR
                End If
            End Function

            Public Overloads Overrides Function ToBaseUnitDensity(ByVal Value As Decimal, ByVal Density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                ElseIf Not UnitUtil.IsValidNumber(Density) Then
                    Return Decimal.MaxValue
                Else
                    Return (((Me.ToBaseUnit(Value) * Density.Value(Density.Unit.KiloPerCubicMeter)) / 1000) / LITRE_TO_CUBICFEET)
                End If
            End Function

        End Class
        '-------------------------------------------------------------------------------
        Protected Class mCubicMetrePerSeconde : Inherits Unit

            ''' <summary>
            ''' No litre step here: kg/s divided by density in kg/m³ is already m³/s. For
            ''' example, 1000 kg/s at 1000 kg/m³ is 1 m³/s.
            ''' </summary>
            Public Sub New()
                ' The Denotation CubicMetrePerSeconde, with that spelling, is the name
                ' CurrentUnitDenotation matches.
                MyBase.New("m³/s", "CubicMetrePerSeconde")
                mboolUsesDensity = True
            End Sub

            Public Sub New(ByVal UsesDensity As Boolean)
                MyBase.New("m³/s", "CubicMetrePerSeconde")
                mboolUsesDensity = UsesDensity
            End Sub

            Public Overloads Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overloads Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                Else
                    Return Value
                End If
            End Function

            Public Overloads Overrides Function FromBaseUnitDensity(ByVal Value As Decimal, ByVal Density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                ElseIf Not UnitUtil.IsValidNumber(Density) Then
                    Return Decimal.MaxValue
                Else
                    ' Example: 1.6 kg/s at 800 kg/m³ is 0.002 m³/s. There is no factor of 1000
                    ' here, unlike in the litre and gallon units.
                    Return Me.FromBaseUnit(Value) / Density.Value(Density.Unit.KiloPerCubicMeter)
                End If
            End Function

            Public Overloads Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                Else
                    Return Value
                End If
            End Function

            Public Overloads Overrides Function ToBaseUnitDensity(ByVal Value As Decimal, ByVal Density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                ElseIf Not UnitUtil.IsValidNumber(Density) Then
                    Return Decimal.MaxValue
                Else
                    ' Example: 0.5 m³/s at 800 kg/m³ is 400 kg/s.
                    Return Me.ToBaseUnit(Value) * Density.Value(Density.Unit.KiloPerCubicMeter)
                End If
            End Function

        End Class

        ''' <summary>
        ''' A time factor of 60: 1 kg/s at 1000 kg/m³ is 0.06 m³/min.
        ''' </summary>
        Protected Class mCubicMetrePerMinute : Inherits Unit

            Public Sub New()
                MyBase.New("m³/min", "CubicMetrePerMinute")
                mboolUsesDensity = True
            End Sub

            Public Sub New(ByVal UsesDensity As Boolean)
                MyBase.New("m³/min", "CubicMetrePerMinute")
                mboolUsesDensity = UsesDensity
            End Sub

            Public Overloads Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overloads Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                Else
                    Return Value * MINUTES_TO_HOUR
                End If
            End Function

            Public Overloads Overrides Function FromBaseUnitDensity(ByVal Value As Decimal, ByVal Density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                ElseIf Not UnitUtil.IsValidNumber(Density) Then
                    Return Decimal.MaxValue
                Else
                    ' Example: 0.8 kg/s at 800 kg/m³ gives 0.8 × 60 = 48, then 48 / 800 = 0.06
                    ' m³/min.
                    Return Me.FromBaseUnit(Value) / Density.Value(Density.Unit.KiloPerCubicMeter)
                End If
            End Function

            Public Overloads Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                Else
                    Return Value / MINUTES_TO_HOUR
                End If
            End Function

            Public Overloads Overrides Function ToBaseUnitDensity(ByVal Value As Decimal, ByVal Density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                ElseIf Not UnitUtil.IsValidNumber(Density) Then
                    Return Decimal.MaxValue
                Else
                    ' Example: 0.06 m³/min / 60 = 0.001, × 800 = 0.8 kg/s.
                    Return Me.ToBaseUnit(Value) * Density.Value(Density.Unit.KiloPerCubicMeter)
                End If
            End Function

        End Class

        ''' <summary>
        ''' A time factor of 3600: 1 kg/s at 1000 kg/m³ is 3.6 m³/h.
        ''' </summary>
        Protected Class mCubicMetrePerHour : Inherits Unit

            Public Sub New()
                MyBase.New("m³/h", "CubicMetrePerHour")
                mboolUsesDensity = True
            End Sub

            Public Sub New(ByVal UsesDensity As Boolean)
                MyBase.New("m³/h", "CubicMetrePerHour")
                mboolUsesDensity = UsesDensity
            End Sub

            Public Overloads Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overloads Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                Else
                    Return Value * MINUTES_TO_HOUR * MINUTES_TO_HOUR
                End If
            End Function

            Public Overloads Overrides Function FromBaseUnitDensity(ByVal Value As Decimal, ByVal Density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                ElseIf Not UnitUtil.IsValidNumber(Density) Then
                    Return Decimal.MaxValue
                Else
                    ' Example: 0.5 kg/s at 1250 kg/m³ gives 1800 / 1250 = 1.44 m³/h.
                    Return Me.FromBaseUnit(Value) / Density.Value(Density.Unit.KiloPerCubicMeter)
                End If
            End Function

            Public Overloads Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                Else
                    Return Value / MINUTES_TO_HOUR / MINUTES_TO_HOUR
                End If
            End Function

            Public Overloads Overrides Function ToBaseUnitDensity(ByVal Value As Decimal, ByVal Density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                ElseIf Not UnitUtil.IsValidNumber(Density) Then
                    Return Decimal.MaxValue
                Else
                    ' Example: 1.44 m³/h / 3600 = 0.0004, × 1250 = 0.5 kg/s.
                    Return Me.ToBaseUnit(Value) * Density.Value(Density.Unit.KiloPerCubicMeter)
                End If
            End Function

        End Class

        ''' <summary>
        ''' The integer symbol 102 equals STR_CUBIC_METER_PER_DAY. The class name uses Meter,
        ''' while the shared field uses CubicMetrePerDay. The time factor is 86 400.
        ''' </summary>
        Protected Class mCubicMeterPerDay : Inherits Unit

            Public Sub New()
                MyBase.New(102, "CubicMetrePerDay")
                mboolUsesDensity = True
            End Sub

            Public Sub New(ByVal UsesDensity As Boolean)
                MyBase.New(102, "CubicMetrePerDay")
                mboolUsesDensity = UsesDensity
            End Sub

            Public Overloads Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overloads Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                Else
                    Return Value * MINUTES_TO_HOUR * MINUTE_TO_DAY
                End If
            End Function

            Public Overloads Overrides Function FromBaseUnitDensity(ByVal Value As Decimal, ByVal Density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                ElseIf Not UnitUtil.IsValidNumber(Density) Then
                    Return Decimal.MaxValue
                Else
                    ' Example: 1 kg/s at 1000 kg/m³ gives 86 400 / 1000 = 86.4 m³/day.
                    Return Me.FromBaseUnit(Value) / Density.Value(Density.Unit.KiloPerCubicMeter)
                End If
            End Function

            Public Overloads Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                Else
                    Return Value / MINUTES_TO_HOUR / MINUTE_TO_DAY
                End If
            End Function

            Public Overloads Overrides Function ToBaseUnitDensity(ByVal Value As Decimal, ByVal Density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                ElseIf Not UnitUtil.IsValidNumber(Density) Then
                    Return Decimal.MaxValue
                Else
                    ' Example: 86.4 m³/day / 86 400 = 0.001, × 1000 = 1 kg/s.
                    Return Me.ToBaseUnit(Value) * Density.Value(Density.Unit.KiloPerCubicMeter)
                End If
            End Function

        End Class

        ''' <summary>
        ''' The time factor is 86 400 × DAY_TO_YEAR.
        ''' </summary>
        Protected Class mCubicMeterPerYear : Inherits Unit

            Public Sub New()
                ' The symbol is m³/y and the Denotation is CubicMetrePerYear, although the class
                ' name spells Meter.
                MyBase.New("m³/y", "CubicMetrePerYear")
                mboolUsesDensity = True
            End Sub

            Public Sub New(ByVal UsesDensity As Boolean)
                MyBase.New("m³/y", "CubicMetrePerYear")
                mboolUsesDensity = UsesDensity
            End Sub

            Public Overloads Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overloads Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                Else
                    Return Value * MINUTES_TO_HOUR * MINUTE_TO_DAY * DAY_TO_YEAR
                End If
            End Function

            Public Overloads Overrides Function FromBaseUnitDensity(ByVal Value As Decimal, ByVal Density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                ElseIf Not UnitUtil.IsValidNumber(Density) Then
                    Return Decimal.MaxValue
                Else
                    ' With D standing for DAY_TO_YEAR, 1 kg/s at 1000 kg/m³ reads 86.4 × D m³/y.
                    Return Me.FromBaseUnit(Value) / Density.Value(Density.Unit.KiloPerCubicMeter)
                End If
            End Function

            Public Overloads Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                Else
                    Return Value / MINUTES_TO_HOUR / MINUTE_TO_DAY / DAY_TO_YEAR
                End If
            End Function

            Public Overloads Overrides Function ToBaseUnitDensity(ByVal Value As Decimal, ByVal Density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                ElseIf Not UnitUtil.IsValidNumber(Density) Then
                    Return Decimal.MaxValue
                Else
                    Return Me.ToBaseUnit(Value) * Density.Value(Density.Unit.KiloPerCubicMeter)
                End If
            End Function

        End Class
        '-----------------------------------------------------------------------------------------------------
        Protected Class mPoundsPerSeconde : Inherits Unit

            ''' <summary>
            ''' A mass unit, so UsesDensity is False and density is only validated. 1 kg/s is
            ''' 2.2046 lb/s.
            ''' </summary>
            Public Sub New()
                MyBase.New("lb/s", "PoundsPerSeconde")
                mboolUsesDensity = False
            End Sub

            Public Sub New(ByVal UsesDensity As Boolean)
                MyBase.New("lb/s", "PoundsPerSeconde")
                mboolUsesDensity = UsesDensity
            End Sub

            Public Overloads Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property

            Public Overloads Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                Else
                    Return Value * KILO_TO_POUND
                End If
            End Function

            Public Overloads Overrides Function FromBaseUnitDensity(ByVal Value As Decimal, ByVal Density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                ElseIf Not UnitUtil.IsValidNumber(Density) Then
                    Return Decimal.MaxValue
                Else
                    Return Me.FromBaseUnit(Value)
                End If
            End Function

            Public Overloads Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                Else
                    ' Example: 1 lb/s / 2.2046 ≈ 0.4536 kg/s, while 2.2046 lb/s returns exactly 1.
                    Return Value / KILO_TO_POUND
                End If
            End Function

            Public Overloads Overrides Function ToBaseUnitDensity(ByVal Value As Decimal, ByVal Density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                ElseIf Not UnitUtil.IsValidNumber(Density) Then
                    Return Decimal.MaxValue
                Else
                    ' As for every mass unit, the density is validated and then ignored.
                    Return Me.ToBaseUnit(Value)
                End If
            End Function

        End Class

        ''' <summary>
        ''' Example: 1 kg/s × 60 × 2.2046 = 132.276 lb/min.
        ''' </summary>
        Protected Class mPoundsPerMinute : Inherits Unit

            Public Sub New()
                ' This is the instance the MassFlow constructor assigns for an incoming flow whose
                ' denotation matches MassFlow's pounds-per-minute unit.
                MyBase.New("lb/min", "PoundsPerMinute")
                mboolUsesDensity = False
            End Sub

            Public Sub New(ByVal UsesDensity As Boolean)
                MyBase.New("lb/min", "PoundsPerMinute")
                mboolUsesDensity = UsesDensity
            End Sub

            Public Overloads Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property

            Public Overloads Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                Else
                    Return Value * MINUTES_TO_HOUR * KILO_TO_POUND
                End If
            End Function

            Public Overloads Overrides Function FromBaseUnitDensity(ByVal Value As Decimal, ByVal Density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                ElseIf Not UnitUtil.IsValidNumber(Density) Then
                    Return Decimal.MaxValue
                Else
                    Return Me.FromBaseUnit(Value)
                End If
            End Function

            Public Overloads Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                Else
                    ' Example: 132.276 lb/min / 60 = 2.2046, then / 2.2046 = 1 kg/s.
                    Return Value / MINUTES_TO_HOUR / KILO_TO_POUND
                End If
            End Function

            Public Overloads Overrides Function ToBaseUnitDensity(ByVal Value As Decimal, ByVal Density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                ElseIf Not UnitUtil.IsValidNumber(Density) Then
                    Return Decimal.MaxValue
                Else
                    Return Me.ToBaseUnit(Value)
                End If
            End Function

        End Class

        ''' <summary>
        ''' Example: 1 kg/s × 3600 × 2.2046 = 7936.56 lb/h.
        ''' </summary>
        Protected Class mPoundsPerHour : Inherits Unit

            Public Sub New()
                MyBase.New("lb/h", "PoundsPerHour")
                mboolUsesDensity = False
            End Sub

            Public Sub New(ByVal UsesDensity As Boolean)
                MyBase.New("lb/h", "PoundsPerHour")
                mboolUsesDensity = UsesDensity
            End Sub

            Public Overloads Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property

            Public Overloads Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                Else
                    ' KILO_TO_POUND is applied after the time factors. The order does not change
                    ' the product.
                    Return Value * MINUTES_TO_HOUR * MINUTES_TO_HOUR * KILO_TO_POUND
                End If
            End Function

            Public Overloads Overrides Function FromBaseUnitDensity(ByVal Value As Decimal, ByVal Density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                ElseIf Not UnitUtil.IsValidNumber(Density) Then
                    Return Decimal.MaxValue
                Else
                    Return Me.FromBaseUnit(Value)
                End If
            End Function

            Public Overloads Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                Else
                    ' Example: 3968.28 lb/h / 3600 = 1.1023, then / 2.2046 = 0.5 kg/s.
                    Return Value / MINUTES_TO_HOUR / MINUTES_TO_HOUR / KILO_TO_POUND
                End If
            End Function

            Public Overloads Overrides Function ToBaseUnitDensity(ByVal Value As Decimal, ByVal Density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                ElseIf Not UnitUtil.IsValidNumber(Density) Then
                    Return Decimal.MaxValue
                Else
                    Return Me.ToBaseUnit(Value)
                End If
            End Function

        End Class

        ''' <summary>
        ''' Example: 1 kg/s × 86 400 × 2.2046 = 190 477.44 lb/d.
        ''' </summary>
        Protected Class mPoundsPerDay : Inherits Unit

            Public Sub New()
                MyBase.New("lb/d", "PoundsPerDay")
                mboolUsesDensity = False
            End Sub

            Public Sub New(ByVal UsesDensity As Boolean)
                MyBase.New("lb/d", "PoundsPerDay")
                mboolUsesDensity = UsesDensity
            End Sub

            Public Overloads Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property

            Public Overloads Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                Else
                    ' The day factor is 60 × 60 × HOURS_TO_DAY = 86 400, followed by
                    ' KILO_TO_POUND.
                    Return Value * MINUTES_TO_HOUR * MINUTES_TO_HOUR * HOURS_TO_DAY * KILO_TO_POUND
                End If
            End Function

            Public Overloads Overrides Function FromBaseUnitDensity(ByVal Value As Decimal, ByVal Density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                ElseIf Not UnitUtil.IsValidNumber(Density) Then
                    Return Decimal.MaxValue
                Else
                    Return Me.FromBaseUnit(Value)
                End If
            End Function

            Public Overloads Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                Else
                    ' Example: 190 477.44 lb/d / 86 400 = 2.2046, then / 2.2046 = 1 kg/s.
                    Return Value / MINUTES_TO_HOUR / MINUTES_TO_HOUR / HOURS_TO_DAY / KILO_TO_POUND
                End If
            End Function

            Public Overloads Overrides Function ToBaseUnitDensity(ByVal Value As Decimal, ByVal Density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                ElseIf Not UnitUtil.IsValidNumber(Density) Then
                    Return Decimal.MaxValue
                Else
                    Return Me.ToBaseUnit(Value)
                End If
            End Function

        End Class

        ''' <summary>
        ''' The per-day pound factor times DAY_TO_YEAR.
        ''' </summary>
        Protected Class mPoundsPerYear : Inherits Unit

            Public Sub New()
                MyBase.New("lb/y", "PoundsPerYear")
                mboolUsesDensity = False
            End Sub

            Public Sub New(ByVal UsesDensity As Boolean)
                MyBase.New("lb/y", "PoundsPerYear")
                mboolUsesDensity = UsesDensity
            End Sub

            Public Overloads Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property

            Public Overloads Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                Else
                    ' DAY_TO_YEAR sits between the day factors and KILO_TO_POUND. With D standing
                    ' for it, 1 kg/s reads 190 477.44 × D lb/y.
                    Return Value * MINUTES_TO_HOUR * MINUTES_TO_HOUR * HOURS_TO_DAY * DAY_TO_YEAR * KILO_TO_POUND
                End If
            End Function

            Public Overloads Overrides Function FromBaseUnitDensity(ByVal Value As Decimal, ByVal Density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                ElseIf Not UnitUtil.IsValidNumber(Density) Then
                    Return Decimal.MaxValue
                Else
                    Return Me.FromBaseUnit(Value)
                End If
            End Function

            Public Overloads Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                Else
                    Return Value / MINUTES_TO_HOUR / MINUTES_TO_HOUR / HOURS_TO_DAY / DAY_TO_YEAR / KILO_TO_POUND
                End If
            End Function

            Public Overloads Overrides Function ToBaseUnitDensity(ByVal Value As Decimal, ByVal Density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                ElseIf Not UnitUtil.IsValidNumber(Density) Then
                    Return Decimal.MaxValue
                Else
                    Return Me.ToBaseUnit(Value)
                End If
            End Function

        End Class

        '----------------------------------------------------------------------------------------
        Protected Class mShortTonPerSecond : Inherits Unit

            ''' <summary>
            ''' A mass unit using KILOGRAM_TO_SHORT_TON, so 1 kg/s is 0.001102311 ton/s.
            ''' </summary>
            Public Sub New()
                MyBase.New("ton/s", "ShortTonPerSecond")
                mboolUsesDensity = False
            End Sub

            Public Sub New(ByVal UsesDensity As Boolean)
                MyBase.New("ton/s", "ShortTonPerSecond")
                mboolUsesDensity = UsesDensity
            End Sub

            Public Overloads Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property

            Public Overloads Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                Else
                    Return Value * KILOGRAM_TO_SHORT_TON
                End If
            End Function

            Public Overloads Overrides Function FromBaseUnitDensity(ByVal Value As Decimal, ByVal Density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                ElseIf Not UnitUtil.IsValidNumber(Density) Then
                    Return Decimal.MaxValue
                Else
                    Return Me.FromBaseUnit(Value)
                End If
            End Function

            Public Overloads Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                Else
                    ' Example: 1 ton/s / 0.001102311 ≈ 907.185 kg/s.
                    Return Value / KILOGRAM_TO_SHORT_TON
                End If
            End Function

            Public Overloads Overrides Function ToBaseUnitDensity(ByVal Value As Decimal, ByVal Density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                ElseIf Not UnitUtil.IsValidNumber(Density) Then
                    Return Decimal.MaxValue
                Else
                    Return Me.ToBaseUnit(Value)
                End If
            End Function

        End Class

        ''' <summary>
        ''' Example: 1 kg/s × 0.001102311 × 60 = 0.06613866 ton/min.
        ''' </summary>
        Protected Class mShortTonPerMinute : Inherits Unit

            Public Sub New()
                MyBase.New("ton/min", "ShortTonPerMinute")
                mboolUsesDensity = False
            End Sub

            Public Sub New(ByVal UsesDensity As Boolean)
                MyBase.New("ton/min", "ShortTonPerMinute")
                mboolUsesDensity = UsesDensity
            End Sub

            Public Overloads Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property

            Public Overloads Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                Else
                    Return Value * KILOGRAM_TO_SHORT_TON * MINUTES_TO_HOUR
                End If
            End Function

            Public Overloads Overrides Function FromBaseUnitDensity(ByVal Value As Decimal, ByVal Density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                ElseIf Not UnitUtil.IsValidNumber(Density) Then
                    Return Decimal.MaxValue
                Else
                    Return Me.FromBaseUnit(Value)
                End If
            End Function

            Public Overloads Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                Else
                    ' Example: 0.06613866 ton/min / 0.001102311 = 60, then / 60 = 1 kg/s.
                    Return Value / KILOGRAM_TO_SHORT_TON / MINUTES_TO_HOUR
                End If
            End Function

            Public Overloads Overrides Function ToBaseUnitDensity(ByVal Value As Decimal, ByVal Density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                ElseIf Not UnitUtil.IsValidNumber(Density) Then
                    Return Decimal.MaxValue
                Else
                    Return Me.ToBaseUnit(Value)
                End If
            End Function

        End Class

        ''' <summary>
        ''' Example: 1 kg/s × 0.001102311 × 3600 = 3.9683196 ton/h.
        ''' </summary>
        Protected Class mShortTonPerHour : Inherits Unit

            Public Sub New()
                MyBase.New("ton/h", "ShortTonPerHour")
                mboolUsesDensity = False
            End Sub

            Public Sub New(ByVal UsesDensity As Boolean)
                MyBase.New("ton/h", "ShortTonPerHour")
                mboolUsesDensity = UsesDensity
            End Sub

            Public Overloads Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property

            Public Overloads Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                Else
                    Return Value * KILOGRAM_TO_SHORT_TON * MINUTES_TO_HOUR * MINUTES_TO_HOUR
                End If
            End Function

            Public Overloads Overrides Function FromBaseUnitDensity(ByVal Value As Decimal, ByVal Density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                ElseIf Not UnitUtil.IsValidNumber(Density) Then
                    Return Decimal.MaxValue
                Else
                    Return Me.FromBaseUnit(Value)
                End If
            End Function

            Public Overloads Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                Else
                    ' Example: 3.9683196 ton/h / 0.001102311 = 3600, then / 60 / 60 = 1 kg/s.
                    Return Value / KILOGRAM_TO_SHORT_TON / MINUTES_TO_HOUR / MINUTES_TO_HOUR
                End If
            End Function

            Public Overloads Overrides Function ToBaseUnitDensity(ByVal Value As Decimal, ByVal Density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                ElseIf Not UnitUtil.IsValidNumber(Density) Then
                    Return Decimal.MaxValue
                Else
                    Return Me.ToBaseUnit(Value)
                End If
            End Function

        End Class

        ''' <summary>
        ''' Example: 1 kg/s × 0.001102311 × 86 400 = 95.2396704 ton/d.
        ''' </summary>
        Protected Class mShortTonPerDay : Inherits Unit

            Public Sub New()
                MyBase.New("ton/d", "ShortTonPerDay")
                mboolUsesDensity = False
            End Sub

            Public Sub New(ByVal UsesDensity As Boolean)
                MyBase.New("ton/d", "ShortTonPerDay")
                mboolUsesDensity = UsesDensity
            End Sub

            Public Overloads Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property

            Public Overloads Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                Else
                    Return Value * KILOGRAM_TO_SHORT_TON * MINUTES_TO_HOUR * MINUTES_TO_HOUR * HOURS_TO_DAY
                End If
            End Function

            Public Overloads Overrides Function FromBaseUnitDensity(ByVal Value As Decimal, ByVal Density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                ElseIf Not UnitUtil.IsValidNumber(Density) Then
                    Return Decimal.MaxValue
                Else
                    Return Me.FromBaseUnit(Value)
                End If
            End Function

            Public Overloads Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                Else
                    ' Example: 95.2396704 ton/d / 0.001102311 = 86 400, then / 60 / 60 / 24 = 1
                    ' kg/s.
                    Return Value / KILOGRAM_TO_SHORT_TON / MINUTES_TO_HOUR / MINUTES_TO_HOUR / HOURS_TO_DAY
                End If
            End Function

            Public Overloads Overrides Function ToBaseUnitDensity(ByVal Value As Decimal, ByVal Density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                ElseIf Not UnitUtil.IsValidNumber(Density) Then
                    Return Decimal.MaxValue
                Else
                    Return Me.ToBaseUnit(Value)
                End If
            End Function

        End Class

        ''' <summary>
        ''' The per-day short-ton factor times DAY_TO_YEAR.
        ''' </summary>
        Protected Class mShortTonPerYear : Inherits Unit

            Public Sub New()
                MyBase.New("ton/y", "ShortTonPerYear")
                mboolUsesDensity = False
            End Sub

            Public Sub New(ByVal UsesDensity As Boolean)
                MyBase.New("ton/y", "ShortTonPerYear")
                mboolUsesDensity = UsesDensity
            End Sub

            Public Overloads Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property

            Public Overloads Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                Else
                    ' With D standing for DAY_TO_YEAR, 1 kg/s reads 95.2396704 × D ton/y.
                    Return Value * KILOGRAM_TO_SHORT_TON * MINUTES_TO_HOUR * MINUTES_TO_HOUR * HOURS_TO_DAY * DAY_TO_YEAR
                End If
            End Function

            Public Overloads Overrides Function FromBaseUnitDensity(ByVal Value As Decimal, ByVal Density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                ElseIf Not UnitUtil.IsValidNumber(Density) Then
                    Return Decimal.MaxValue
                Else
                    Return Me.FromBaseUnit(Value)
                End If
            End Function

            Public Overloads Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                Else
                    Return Value / KILOGRAM_TO_SHORT_TON / MINUTES_TO_HOUR / MINUTES_TO_HOUR / HOURS_TO_DAY / DAY_TO_YEAR
                End If
            End Function

            Public Overloads Overrides Function ToBaseUnitDensity(ByVal Value As Decimal, ByVal Density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                ElseIf Not UnitUtil.IsValidNumber(Density) Then
                    Return Decimal.MaxValue
                Else
                    Return Me.ToBaseUnit(Value)
                End If
            End Function

        End Class

        'cfm|CubicFeetPerMinute|Volume Flow|Volume|Cubic feet minute|Débit volumique|Volume|cubic feet minute|Pieds cubes minute
        Protected Class mcfm : Inherits Unit
            ''' <summary>
            ''' The integer symbol 111 equals STR_CFM. This is the same quantity as
            ''' CubicFeetPerMinute, but it converts per cubic metre with 35.31466247 instead of
            ''' going through litres.
            ''' </summary>
            Public Sub New()
                ' The Denotation Cubic feet minute, capitalised and without per, is the name
                ' CurrentUnitDenotation matches for this unit.
                MyBase.New(111, "Cubic feet minute")
                mboolUsesDensity = True
            End Sub
            Public Sub New(ByVal UsesDensity As Boolean)
                MyBase.New(111, "Cubic feet minute")
                mboolUsesDensity = UsesDensity
            End Sub
            Public Overloads Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property
            Public Overloads Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                Else
                    ' A literal 60 for seconds per minute, as in the litre per-minute unit.
                    Return Value * 60
                End If
            End Function
            Public Overloads Overrides Function FromBaseUnitDensity(ByVal Value As Decimal, ByVal Density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                ElseIf Not UnitUtil.IsValidNumber(Density) Then
                    Return Decimal.MaxValue
                Else
                    ' Converts per cubic metre in one step instead of going through litres.
                    ' Example: 1 kg/s at 1.2 kg/m³ gives 60 / 1.2 = 50 m³/min, and 50 ×
                    ' 35.31466247 ≈ 1765.7331 ft³/min. The density must be above zero, since
                    ' zero divides by zero.
                    Return (Me.FromBaseUnit(Value) / Density.Value(Density.Unit.KiloPerCubicMeter)) * 35.31466247D
                End If
            End Function
            Public Overloads Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                Else
                    ' The inverse time step. With a density of zero or below, or with UsesDensity
                    ' False, writing 120 cfm stores 120 / 60 = 2 kg/s.
                    Return Value / 60
                End If
            End Function
            Public Overloads Overrides Function ToBaseUnitDensity(ByVal Value As Decimal, ByVal Density As Density) As Decimal
                If Not UnitUtil.IsValidNumber(Value) Then
                    Return Decimal.MaxValue
                ElseIf Not UnitUtil.IsValidNumber(Density) Then
                    Return Decimal.MaxValue
                Else
                    ' The inverse divides by the same 35.31466247, so a round trip returns the
                    ' input up to Decimal rounding.
                    Return (Me.ToBaseUnit(Value) * Density.Value(Density.Unit.KiloPerCubicMeter)) / 35.31466247D
                End If
            End Function

        End Class

#End Region
    End Class
#End Region

End Class

''' <summary>
''' This class enables work with Mass flow Units
''' </summary>
<Serializable()>
Public Class MassFlow
    Inherits AMeasure

    Public Const Denotation As String = "Mass flow"

    Public Overrides ReadOnly Property GetBaseUnit As AMeasure.Unit
        Get
            Return Unit.MetricTonPerYear
        End Get
    End Property

    ''' <summary>
    ''' Reads and writes the number in whatever unit is current, so the same flow shows a different
    ''' number once the current unit changes.
    ''' </summary>
    Public Property Value As Decimal
        Get
            ' The getter goes through the unit-taking Value below, so the MaxValue and MinValue
            ' markers come back unconverted here too.
            Return Me.Value(mobjCurrentUnit)
        End Get
        Set(value As Decimal)
            ' The number is taken in the current unit and stored in kg/yr.
            UpdateProperties(value, CType(mobjCurrentUnit, AMeasure.Unit))
        End Set
    End Property

    ''' <summary>
    ''' Converts the stored kg/yr number into the requested unit through that unit's FromBaseUnit.
    ''' Example: a stored 5000 read with MetricTonPerYear gives 5000 × 0.001 = 5.
    ''' </summary>
    Public ReadOnly Property Value(ByVal requestedUnit As AUnit) As Decimal
        Get
            ' The MaxValue and MinValue markers are returned before any conversion, so a null flow
            ' reads as MaxValue in every unit rather than as a scaled number.
            If mdecValueBaseUnit = Decimal.MaxValue Then Return Decimal.MaxValue
            If mdecValueBaseUnit = Decimal.MinValue Then Return Decimal.MinValue
            ' A Nothing unit yields 0 rather than an exception.
            If requestedUnit Is Nothing Then Return 0D
            ' A unit from another measure is not rejected; the number is given in kg/s instead.
            If Not TypeOf requestedUnit Is MassFlow.Unit Then Return Unit.KiloPerSecond.FromBaseUnit(mdecValueBaseUnit)
            Return requestedUnit.FromBaseUnit(mdecValueBaseUnit)
        End Get
    End Property

    ''' <summary>
    ''' Names the current unit by its Denotation, such as "KiloPerSecond", not by its symbol such as
    ''' "kg/s".
    ''' </summary>
    Public Property CurrentUnitDenotation As String
        Get
            Return mobjCurrentUnit.Denotation
        End Get
        Set(value As String)
            ' The test is a case-insensitive match on the whole denotation. If nothing
            ' matches, neither the unit nor the value changes.
            For Each objUnit As AUnit In Unit.BaseUnit.AllUnits
                ' Matching uses Denotation, so "kg/s" finds nothing while "kiloPERsecond" matches.
                ' A Nothing value throws NullReferenceException at ToLower on the first unit.
                If value.ToLower().Equals(objUnit.Denotation.ToLower()) Then
                    ' The unit is switched before the stored number is checked, so even an invalid
                    ' number ends up labelled with the new unit.
                    mobjCurrentUnit = objUnit
                    ' When UnitUtil.IsValidNumber rejects the stored number, for example the
                    ' MaxValue marker, the number is left as it is and the setter ends.
                    If Not UnitUtil.IsValidNumber(mdecValueBaseUnit) Then Exit Property
                    ' The stored kg/yr number is taken as a count of the new unit and converted
                    ' back to kg/yr, rounded to 5 decimals. The displayed number is kept and the
                    ' physical flow changes. Example: a stored 5 followed by "MetricTonPerYear"
                    ' stores 5 / 0.001 = 5000 kg/yr, which reads back as 5 t/yr.
                    If UnitUtil.IsValidNumber(mdecValueBaseUnit) Then mdecValueBaseUnit = Math.Round(objUnit.ToBaseUnit(mdecValueBaseUnit), 5)
                    ' The 26 denotations are all different, so stopping at the first match skips
                    ' nothing.
                    Exit For
                End If
            Next
        End Set
    End Property

    ''' <summary>
    ''' A bare number is taken as kilograms per second.
    ''' </summary>
    Public Sub New(ByVal Value As Decimal)
        Me.New(Value, Unit.KiloPerSecond)
    End Sub

    ''' <summary>
    ''' Every other constructor in this class ends up here with a number and the unit that number is
    ''' expressed in.
    ''' </summary>
    Public Sub New(ByVal Value As Decimal, ByVal Unit As Unit)
        MyBase.New(Value, Unit)
    End Sub
    ''' <summary>
    ''' Reads the source's number in its own current unit and passes that unit along, so the copy
    ''' shows the same number in the same unit.
    ''' </summary>
    Public Sub New(ByVal Copie As MassFlow)
        Me.New(Copie.Value, Copie.mobjCurrentUnit)
    End Sub

    Public Sub New()
        ' Starts at zero in kg/yr, the unit the number is stored in, so that XmlSerializer's
        ' Value and then CurrentUnitDenotation read a saved flow back in its own unit.
        Me.New(Decimal.Zero, Unit.BaseUnit)
    End Sub


    ''' <param name="Duty">Duty</param>
    ''' <param name="Cp">Cp</param>
    ''' <param name="Delta">DT</param>
    Public Sub New(ByVal Duty As HeatLoad, ByVal Cp As SpecificHeat, ByVal Delta As DeltaTemperature)
        ' Applies mass flow = duty / (specific heat × temperature difference). Each input is read
        ' in kW, kJ/(kg·°C) and °C, so the quotient is in kg/s. Example: 100 kW / (4 × 5) = 5
        ' kg/s. A zero specific heat or a zero difference makes the Decimal division throw
        ' DivideByZeroException.
        Me.New(Duty(HeatLoad.Unit.KiloWatt) / (Cp(SpecificHeat.Unit.KiloJoulePerKilogramCelsius) * Delta(DeltaTemperature.Unit.Celsius)), Unit.KiloPerSecond)
    End Sub

    ''' <summary>
    ''' Wraps plain numbers in kW, kJ/(kg·°C) and °C, then applies the same formula.
    ''' </summary>
    Public Sub New(ByVal Duty As Decimal, ByVal Cp As Decimal, ByVal Delta As Decimal)
        Me.New(New HeatLoad(Duty, HeatLoad.Unit.KiloWatt),
            New SpecificHeat(Cp, SpecificHeat.Unit.KiloJoulePerKilogramCelsius),
            New DeltaTemperature(Delta, DeltaTemperature.Unit.Celsius))
    End Sub

    Public Sub New(ByVal duty As Decimal, ByVal Cp As Decimal, ByVal Temp1 As Decimal, ByVal Temp2 As Decimal)
        ' The difference is Temp1 minus Temp2, so swapping the temperatures flips the sign of the
        ' flow. Example: 100 kW, Cp 4, 80 and 75 gives 100 / (4 × 5) = 5 kg/s, while 75 and 80
        ' gives −5 kg/s.
        Me.New(duty, Cp, Temp1 - Temp2)
    End Sub

    ''' <summary>
    ''' Cnstructor to convert a volume flow liquid into a mass flow
    ''' </summary>
    ''' <param name="Value">Volume Flow to convert</param>
    ''' <remarks>Will use the volume flow unit to construct it's corresponding mass flow</remarks>
    Public Sub New(ByVal Value As VolumeFlowLiquid)
        ' Reads the volume flow in its kg/s and stores it as MassFlow kg/s, so the number carries
        ' over without scaling. The Select below only chooses the unit it is shown in.
        Me.New(Value(AbstractVolumeFlow.Unit.KiloPerSecond), Unit.KiloPerSecond)

        ' mobjCurrentUnit is assigned directly, not through CurrentUnitDenotation, so the stored
        ' flow is not converted again. The same amount simply reads in the matching mass unit. The
        ' two unit families are matched by Denotation text.
        Select Case Value.CurrentUnitDenotation
            Case AbstractVolumeFlow.Unit.KiloPerSecond.Denotation
                mobjCurrentUnit = Unit.KiloPerSecond
            Case AbstractVolumeFlow.Unit.KiloPerMinute.Denotation
                mobjCurrentUnit = Unit.KiloPerMinute
            Case AbstractVolumeFlow.Unit.KiloPerDay.Denotation
                mobjCurrentUnit = Unit.KiloPerDay
            Case AbstractVolumeFlow.Unit.MetricTonPerHour.Denotation
                mobjCurrentUnit = Unit.MetricTonPerHour
            Case AbstractVolumeFlow.Unit.PoundsPerMinute.Denotation
                mobjCurrentUnit = Unit.PoundsPerMinute
            Case AbstractVolumeFlow.Unit.PoundsPerHour.Denotation
                mobjCurrentUnit = Unit.PoundsPerHour
            Case AbstractVolumeFlow.Unit.PoundsPerDay.Denotation
                mobjCurrentUnit = Unit.PoundsPerDay
            ' Any denotation not listed here falls back to kg/s; the flow itself stays the same.
            Case Else
                mobjCurrentUnit = Unit.KiloPerSecond
        End Select
    End Sub

    ''' <summary>
    ''' Cnstructor to convert a volume flow gas into a mass flow
    ''' </summary>
    ''' <param name="Value">Volume Flow to convert</param>
    ''' <remarks>Will use the volume flow unit to construct it's corresponding mass flow</remarks>
    Public Sub New(ByVal Value As VolumeFlowGas)
        ' Takes the same path as the liquid constructor: the number carries over in kg/s, then the
        ' display unit is picked by denotation.
        Me.New(Value(AbstractVolumeFlow.Unit.KiloPerSecond), Unit.KiloPerSecond)

        Select Case Value.CurrentUnitDenotation
            Case AbstractVolumeFlow.Unit.KiloPerSecond.Denotation
                mobjCurrentUnit = Unit.KiloPerSecond
            Case AbstractVolumeFlow.Unit.KiloPerMinute.Denotation
                mobjCurrentUnit = Unit.KiloPerMinute
            Case AbstractVolumeFlow.Unit.KiloPerDay.Denotation
                mobjCurrentUnit = Unit.KiloPerDay
            Case AbstractVolumeFlow.Unit.MetricTonPerHour.Denotation
                mobjCurrentUnit = Unit.MetricTonPerHour
            Case AbstractVolumeFlow.Unit.PoundsPerMinute.Denotation
                mobjCurrentUnit = Unit.PoundsPerMinute
            Case AbstractVolumeFlow.Unit.PoundsPerHour.Denotation
                mobjCurrentUnit = Unit.PoundsPerHour
            Case AbstractVolumeFlow.Unit.PoundsPerDay.Denotation
                mobjCurrentUnit = Unit.PoundsPerDay
            ' As in the liquid case, an unlisted denotation leaves the flow shown in kg/s.
            Case Else
                mobjCurrentUnit = Unit.KiloPerSecond
        End Select
    End Sub

    ''' <returns>A new MassFlow object result, in the current unit</returns>
    Public Function Add(ByVal ParamArray Flows As MassFlow()) As MassFlow
        ' Works in this object's current unit: each operand is read in that unit first, so flows
        ' in mixed units combine correctly. Example: 2 kg/s plus 60 kg/min reads the second as 1
        ' kg/s and returns 3 kg/s. With no operands the result repeats this flow.
        Dim decCurrentValue = Me.Value(mobjCurrentUnit)

        ' An invalid left operand, or any invalid operand in the loop, ends the sum early. The
        ' result is MaxValue in the current unit, the same marker Null() produces, instead of a
        ' partial sum.
        If Not UnitUtil.IsValidNumber(decCurrentValue) Then Return New MassFlow(Decimal.MaxValue, mobjCurrentUnit)
        For Each flow In Flows
            If Not UnitUtil.IsValidNumber(CType(flow, AMeasure)) Then Return New MassFlow(Decimal.MaxValue, mobjCurrentUnit)
            ' The result keeps this object's unit, whatever units the operands were given in.
            decCurrentValue += flow.Value(mobjCurrentUnit)
        Next
        Return New MassFlow(decCurrentValue, mobjCurrentUnit)
    End Function

    ''' <returns>A new MassFlow object result, in the current unit</returns>
    Public Function Substract(ByVal ParamArray Flows As MassFlow()) As MassFlow
        ' Subtracts each operand in turn, all read in the current unit. Example: 5 t/h minus 2000
        ' kg/h reads the second as 2 t/h and returns 3 t/h. Results may go negative; nothing
        ' clamps them.
        Dim decCurrentValue = Me.Value(mobjCurrentUnit)

        If Not UnitUtil.IsValidNumber(decCurrentValue) Then Return New MassFlow(Decimal.MaxValue, mobjCurrentUnit)

        For Each flow In Flows
            ' Same rule as Add: any invalid operand yields MaxValue, not a partial difference.
            If Not UnitUtil.IsValidNumber(CType(flow, AMeasure)) Then Return New MassFlow(Decimal.MaxValue, mobjCurrentUnit)
            decCurrentValue -= flow.Value(mobjCurrentUnit)
        Next

        Return New MassFlow(decCurrentValue, mobjCurrentUnit)
    End Function

    Public Overrides Function Clone() As Object
        ' Uses the copy constructor, so the clone has the same number and the same current unit.
        Return New MassFlow(Me)
    End Function

    Public Shared Function Null() As MassFlow
        ' Null is a flow of Decimal.MaxValue in kg/s. The getters and every unit conversion below
        ' return MaxValue unscaled, so the marker reads the same in any unit.
        Return New MassFlow(Decimal.MaxValue)
    End Function

    Public Shared Function Convert(ByVal value As Decimal, From As Unit, [To] As Unit) As Decimal
        ' A missing unit on either side gives the MaxValue marker instead of an exception. Or
        ' evaluates both tests, which does no harm with these two null checks.
        If From Is Nothing Or [To] Is Nothing Then Return Decimal.MaxValue
        ' Identical units skip the round trip, so the value comes back exactly, with no conversion
        ' and no MaxValue guard applied.
        If From.Equals([To]) Then Return value
        ' Goes in through From and out through To. Example: 3 t/yr to KiloTonnePerYear becomes
        ' 3000 kg/yr, then 3000 × 0.000001 = 0.003.
        Return New MassFlow(value, From).Value([To])
    End Function

    Public Shared Function Convert(ByVal value As Double, From As Unit, [To] As Unit) As Double
        ' Same rules for doubles, except that a missing unit returns MaxValue as a double, about
        ' 7.9E28, not NaN.
        If From Is Nothing Or [To] Is Nothing Then Return CDbl(Decimal.MaxValue)
        If From.Equals([To]) Then Return value

        ' NaN is mapped onto the MaxValue marker so that it comes back out as NaN. New
        ' Decimal(Double) throws OverflowException for infinities and for values outside the
        ' Decimal range.
        Dim vf As New MassFlow(If(Double.IsNaN(value), Decimal.MaxValue, New Decimal(value)), From)
        ' vf.Value reads in From, the object's current unit; MaxValue there is the marker and is
        ' returned as NaN.
        If vf.Value = Decimal.MaxValue Then Return Double.NaN

        Return CDbl(vf.Value([To]))
    End Function


#Region "Unit definition"
    ''' <summary>
    ''' This class contains the possible units for the mass flow magnitude.
    ''' </summary>
    Public MustInherit Shadows Class Unit
        Inherits AMeasure.Unit

        ''' <summary>
        ''' Grouping with this index gives the eight common kg and lb units plus t/h and klb/h.
        ''' </summary>
        Public Const DEFAULT_UNITS_LIST_INDEX = 5

        ''' <summary>
        ''' These integers go to the index-based constructor in place of a symbol string; what they
        ''' select is decided inside AMeasure.Unit.
        ''' </summary>
        Private Const STR_MT_PER_YEAR As Integer = 101
        Private Const STR_KILOTON_PER_YEAR As Integer = 156
        Private Const STR_MEGATON_PER_YEAR As Integer = 157

        ''' <summary>
        ''' Each unit is one shared instance. The unit classes below are Protected, so outside the
        ''' Unit class these fields are how a unit is obtained.
        ''' </summary>
        Public Shared KiloPerSecond As Unit = New mKiloPerSecond
        Public Shared KiloPerMinute As Unit = New mKiloPerMinute
        Public Shared KiloPerHour As Unit = New mKiloPerHour
        Public Shared KiloPerDay As Unit = New mKiloPerDay
        Public Shared KiloPerYear As Unit = New mKiloPerYear

        Public Shared ShortTonPerSecond As Unit = New mShortTonPerSecond
        Public Shared ShortTonPerMinute As Unit = New mShortTonPerMinute
        Public Shared ShortTonPerHour As Unit = New mShortTonPerHour
        Public Shared ShortTonPerDay As Unit = New mShortTonPerDay
        Public Shared ShortTonPerYear As Unit = New mShortTonPerYear

        Public Shared MetricTonPerSecond As Unit = New mMetricTonPerSecond
        Public Shared MetricTonPerMinute As Unit = New mMetricTonPerMinute
        Public Shared MetricTonPerHour As Unit = New mMetricTonPerHour
        Public Shared MetricTonPerDay As Unit = New mMetricTonPerDay
        Public Shared MetricTonPerYear As Unit = New mMetricTonPerYear
        Public Shared OvenDryMetricTonPerDay As Unit = New mOvenDryMetricTonPerDay
        Public Shared AirDryMetricTonPerDay As Unit = New mAirDryMetricTonPerDay

        Public Shared PoundsPerSecond As Unit = New mPoundsPerSecond
        Public Shared PoundsPerMinute As Unit = New mPoundsPerMinute
        Public Shared PoundsPerHour As Unit = New mPoundsPerHour
        Public Shared PoundsPerDay As Unit = New mPoundsPerDay
        Public Shared PoundsPerYear As Unit = New mPoundsPerYear

        Public Shared KiloPoundsPerHour As Unit = New mKiloPoundsPerHour
        Public Shared KiloPoundsPerYear As Unit = New mKiloPoundsPerYear

        Public Shared KiloTonnePerYear As Unit = New mKiloTonnePerYear
        Public Shared MegaTonnePerYear As Unit = New mMegaTonnePerYear

        ''' <summary>
        ''' Shared initializers run in declaration order, so this line must stay below KiloPerYear
        ''' or it would capture Nothing.
        ''' </summary>
        Public Shared BaseUnit As Unit = KiloPerYear

        ''' <summary>
        ''' Each factor multiplies a kilogram count to get the target mass: 1000 kg × 0.001102311 =
        ''' 1.102311 short tons, and 1000 kg × 2.2046 = 2204.6 pounds.
        ''' </summary>
        Friend Const KILOGRAM_TO_SHORT_TON = 0.001102311D
        Friend Const KILOGRAM_TO_METRIC_TON = 0.001D
        ''' <summary>
        ''' These evaluate to 0.000001 and 0.000000001.
        ''' </summary>
        Friend Const KILOGRAM_TO_KILOTONNE = 1D / 1000000D
        Friend Const KILOGRAM_TO_MEGATONNE = 1D / 1000000000D
        Friend Const KILOGRAM_TO_CUBIC_METER = 0.001D
        Friend Const KILOGRAM_TO_POUND = 2.2046D
        Friend Const KILOGRAM_TO_KILOPOUND = 0.0022046D


        Private Const SECOND_PER_MINUTE As Decimal = 60D
        Private Const MINUTE_PER_HOUR As Decimal = 60D
        Private Const HOURS_PER_DAY As Decimal = 24D
        ''' <summary>
        ''' Multiplies the t/d figure in the AirDry unit, and its ToBaseUnit divides it back out.
        ''' </summary>
        Private Const DRY_TON_COEFFICIENT As Decimal = 1.11111111111111D

        ''' <summary>
        ''' time to convert minutes to year
        ''' </summary>
        Friend ReadOnly Property MINUTES_PER_YEAR As Decimal
            Get
                ' Recomputed from UnitsParameters.HOURS_PER_YEAR on every read rather than fixed.
                ' All per-second, per-minute, per-hour and per-day units depend on that one year
                ' length.
                Return UnitsParameters.HOURS_PER_YEAR * New Decimal(60)
            End Get
        End Property

        ''' <summary>
        ''' time to convert secondes to year
        ''' </summary>
        Friend ReadOnly Property SECOND_PER_YEAR As Decimal
            Get
                ' Sixty times the minutes, so kg/s and kg/min differ by exactly 60: 60 kg/min and
                ' 1 kg/s give the same kg/yr.
                Return MINUTES_PER_YEAR * New Decimal(60)
            End Get
        End Property

        Public Overrides ReadOnly Property AllUnits As System.Collections.Generic.IEnumerable(Of IUnit)
            Get
                ' Builds a new list on every read and holds all 26 shared units, in an order
                ' different from their declarations. That order decides which unit the denotation
                ' setter and FindUnitSymbol meet first.
                Return New List(Of IUnit) From {KiloPerSecond,
                        KiloPerMinute,
                        KiloPerHour,
                        KiloPerDay,
                        KiloPerYear,
                        MetricTonPerSecond,
                        MetricTonPerMinute,
                        MetricTonPerHour,
                        MetricTonPerDay,
                        MetricTonPerYear,
                        PoundsPerSecond,
                        PoundsPerMinute,
                        PoundsPerHour,
                        PoundsPerDay,
                        PoundsPerYear,
                        ShortTonPerSecond,
                        ShortTonPerMinute,
                        ShortTonPerHour,
                        ShortTonPerDay,
                        ShortTonPerYear,
                        OvenDryMetricTonPerDay,
                        AirDryMetricTonPerDay,
                        KiloPoundsPerHour,
                        KiloPoundsPerYear,
                        KiloTonnePerYear,
                        MegaTonnePerYear}
            End Get
        End Property

        Public Overrides ReadOnly Property Grouping(Index As Integer) As System.Collections.Generic.IEnumerable(Of IUnit)
            Get
                ' Zero or a negative index returns the full list of 26 units.
                If Index <= 0 Then
                    Return AllUnits
                End If

                Dim list As New List(Of IUnit)

                'common high level used units
                list.Add(KiloPerSecond)
                list.Add(KiloPerMinute)
                list.Add(KiloPerDay)
                list.Add(KiloPerHour)
                list.Add(PoundsPerSecond)
                list.Add(PoundsPerMinute)
                list.Add(PoundsPerHour)
                list.Add(PoundsPerDay)

                ' Indexes 1, 3 and 5 add the same two units, t/h and klb/h. Index 4 and anything
                ' above 7 leave only the eight common units. Index 6 adds nine more, for 17 in
                ' all.
                Select Case Index
                    Case 1
                        list.Add(MetricTonPerHour)
                        list.Add(KiloPoundsPerHour)
                    Case 2
                        list.Add(MetricTonPerYear)
                    Case 3
                        list.Add(MetricTonPerHour)
                        list.Add(KiloPoundsPerHour)

                    Case 5
                        list.Add(MetricTonPerHour)
                        list.Add(KiloPoundsPerHour)
                    Case 6
                        list.Add(KiloPerYear)
                        list.Add(KiloPoundsPerHour)
                        list.Add(MetricTonPerHour)
                        list.Add(MetricTonPerDay)
                        list.Add(MetricTonPerYear)
                        list.Add(OvenDryMetricTonPerDay)
                        list.Add(AirDryMetricTonPerDay)
                        list.Add(KiloTonnePerYear)
                        list.Add(MegaTonnePerYear)
                    Case 7
                        ' Index 7 drops the common units and returns only the four per-year units.
                        list.Clear()
                        list.Add(MetricTonPerYear)
                        list.Add(KiloPerYear)
                        list.Add(PoundsPerYear)
                        list.Add(KiloPoundsPerYear)
                End Select
                Return list

            End Get
        End Property

        ''' <param name="Symbol"></param>
        ''' <remarks>this constructor is for compatibility purpose</remarks>
        Private Sub New(ByVal Symbol As String, ByVal Denotation As String)
            ' Both constructors are Private, so only the unit classes nested in Unit can call
            ' them.
            MyBase.New(Symbol, Denotation)
        End Sub

        ''' <summary>
        ''' Takes an integer in place of a symbol string, as the t/yr, kt/yr and Mt/yr units do.
        ''' </summary>
        Private Sub New(ByVal SymbolIndex As Integer, ByVal Denotation As String)
            MyBase.New(SymbolIndex, Denotation)
        End Sub



        ''' <summary>
        ''' Compares exactly and case-sensitively with each unit's Symbol, in AllUnits order, and
        ''' returns Nothing when none matches. It is an instance method, so it is called on any
        ''' shared unit such as Unit.BaseUnit.
        ''' </summary>
        Public Function FindUnitSymbol(ByVal Symbol As String) As AUnit
            For Each U As AUnit In AllUnits
                If U.Symbol.Equals(Symbol) Then Return U
            Next
            Return Nothing
        End Function



        ''' <summary>
        ''' The base unit: the stored number is already in kg/yr, so both conversions return their
        ''' input with no MaxValue guard.
        ''' </summary>
        Protected Class mKiloPerYear : Inherits Unit
            Public Sub New()
                MyBase.New("kg/yr", "KiloGramPerYear")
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

        ''' <summary>
        ''' Divides kg/yr by SECOND_PER_YEAR, so 1 kg/s is stored as SECOND_PER_YEAR kg/yr.
        ''' </summary>
        Protected Class mKiloPerSecond : Inherits Unit
            Public Sub New()
                MyBase.New("kg/s", "KiloPerSecond")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overrides Function FromBaseUnit(Value As Decimal) As Decimal
                ' A number within 1000 of Decimal.MaxValue is treated as the null marker and
                ' returned as MaxValue. This lets Null() keep its value through every unit. The
                ' same guard opens each conversion below and covers only the top end.
                If Value >= Decimal.MaxValue - 1000 Then Return Decimal.MaxValue

                Return Value / SECOND_PER_YEAR
            End Function

            Public Overrides Function ToBaseUnit(Value As Decimal) As Decimal
                If Value >= Decimal.MaxValue - 1000 Then Return Decimal.MaxValue

                ' A value below the guard whose product exceeds the Decimal range throws
                ' OverflowException. The same applies to every ToBaseUnit that multiplies by a
                ' time length.
                Return Value * SECOND_PER_YEAR
            End Function
        End Class

        ''' <summary>
        ''' Uses MINUTES_PER_YEAR, so a kg/min reading is 60 times the kg/s reading of the same
        ''' flow.
        ''' </summary>
        Protected Class mKiloPerMinute : Inherits Unit
            Public Sub New()
                MyBase.New("kg/min", "KiloPerMinute")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overrides Function FromBaseUnit(Value As Decimal) As Decimal
                If Value >= Decimal.MaxValue - 1000 Then Return Decimal.MaxValue

                Return Value / MINUTES_PER_YEAR
            End Function

            Public Overrides Function ToBaseUnit(Value As Decimal) As Decimal
                If Value >= Decimal.MaxValue - 1000 Then Return Decimal.MaxValue

                Return Value * MINUTES_PER_YEAR
            End Function
        End Class

        ''' <summary>
        ''' Dividing by hours per year gives kg/h, and multiplying by 24 gives kg/day; ToBaseUnit
        ''' reverses the two steps.
        ''' </summary>
        Protected Class mKiloPerDay : Inherits Unit
            Public Sub New()
                MyBase.New("kg/day", "KiloPerDay")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overrides Function FromBaseUnit(Value As Decimal) As Decimal
                If Value >= Decimal.MaxValue - 1000 Then Return Decimal.MaxValue

                Return Value / UnitsParameters.HOURS_PER_YEAR * 24
            End Function

            Public Overrides Function ToBaseUnit(Value As Decimal) As Decimal
                If Value >= Decimal.MaxValue - 1000 Then Return Decimal.MaxValue

                Return Value * UnitsParameters.HOURS_PER_YEAR / 24
            End Function
        End Class

        ''' <summary>
        ''' Hours per year alone turns kg/yr into kg/h.
        ''' </summary>
        Protected Class mKiloPerHour : Inherits Unit
            Public Sub New()
                MyBase.New("kg/h", "KiloPerHour")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overrides Function FromBaseUnit(Value As Decimal) As Decimal
                If Value >= Decimal.MaxValue - 1000 Then Return Decimal.MaxValue

                Return Value / UnitsParameters.HOURS_PER_YEAR
            End Function

            Public Overrides Function ToBaseUnit(Value As Decimal) As Decimal
                If Value >= Decimal.MaxValue - 1000 Then Return Decimal.MaxValue

                Return Value * UnitsParameters.HOURS_PER_YEAR
            End Function
        End Class

        ''' <summary>
        ''' The mass is converted with KILOGRAM_TO_SHORT_TON and the time with SECOND_PER_YEAR.
        ''' ToBaseUnit divides by the factor, so 1 ton/s is stored as SECOND_PER_YEAR / 0.001102311
        ''' kg/yr.
        ''' </summary>
        Protected Class mShortTonPerSecond : Inherits Unit
            Public Sub New()
                MyBase.New("ton/s", "ShortTonPerSecond")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property

            Public Overrides Function FromBaseUnit(Value As Decimal) As Decimal
                If Value >= Decimal.MaxValue - 1000 Then Return Decimal.MaxValue

                Return (Value * KILOGRAM_TO_SHORT_TON) / SECOND_PER_YEAR
            End Function

            Public Overrides Function ToBaseUnit(Value As Decimal) As Decimal
                If Value >= Decimal.MaxValue - 1000 Then Return Decimal.MaxValue

                Return Value * SECOND_PER_YEAR / KILOGRAM_TO_SHORT_TON
            End Function
        End Class

        ''' <summary>
        ''' Same as ton/s with MINUTES_PER_YEAR, so the reading is 60 times larger.
        ''' </summary>
        Protected Class mShortTonPerMinute : Inherits Unit
            Public Sub New()
                MyBase.New("ton/min", "ShortTonPerMinute")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property

            Public Overrides Function FromBaseUnit(Value As Decimal) As Decimal
                If Value >= Decimal.MaxValue - 1000 Then Return Decimal.MaxValue

                Return (Value * KILOGRAM_TO_SHORT_TON) / MINUTES_PER_YEAR
            End Function

            Public Overrides Function ToBaseUnit(Value As Decimal) As Decimal
                If Value >= Decimal.MaxValue - 1000 Then Return Decimal.MaxValue

                Return Value * MINUTES_PER_YEAR / KILOGRAM_TO_SHORT_TON
            End Function
        End Class

        ''' <summary>
        ''' The short-ton factor is applied, then hours per year.
        ''' </summary>
        Protected Class mShortTonPerHour : Inherits Unit
            Public Sub New()
                MyBase.New("ton/h", "ShortTonPerHour")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property

            Public Overrides Function FromBaseUnit(Value As Decimal) As Decimal
                If Value >= Decimal.MaxValue - 1000 Then Return Decimal.MaxValue

                Return (Value * KILOGRAM_TO_SHORT_TON) / UnitsParameters.HOURS_PER_YEAR
            End Function

            Public Overrides Function ToBaseUnit(Value As Decimal) As Decimal
                If Value >= Decimal.MaxValue - 1000 Then Return Decimal.MaxValue

                Return Value * UnitsParameters.HOURS_PER_YEAR / KILOGRAM_TO_SHORT_TON
            End Function
        End Class

        ''' <summary>
        ''' Multiplying by 24 before dividing by hours per year gives tons per day; ToBaseUnit
        ''' divides by 24 and then by the factor.
        ''' </summary>
        Protected Class mShortTonPerDay : Inherits Unit
            Public Sub New()
                MyBase.New("ton/d", "ShortTonPerDay")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property

            Public Overrides Function FromBaseUnit(Value As Decimal) As Decimal
                If Value >= Decimal.MaxValue - 1000 Then Return Decimal.MaxValue

                Return (Value * KILOGRAM_TO_SHORT_TON * 24 / UnitsParameters.HOURS_PER_YEAR)
            End Function

            Public Overrides Function ToBaseUnit(Value As Decimal) As Decimal
                If Value >= Decimal.MaxValue - 1000 Then Return Decimal.MaxValue

                Return Value * UnitsParameters.HOURS_PER_YEAR / 24 / KILOGRAM_TO_SHORT_TON
            End Function
        End Class

        ''' <summary>
        ''' There is no time factor, since the base is already per year. 1000 kg/yr reads as
        ''' 1.102311 ton/y, and 1 ton/y is stored as about 907.18 kg/yr.
        ''' </summary>
        Protected Class mShortTonPerYear : Inherits Unit
            Public Sub New()
                MyBase.New("ton/y", "ShortTonPerYear")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property

            Public Overrides Function FromBaseUnit(Value As Decimal) As Decimal
                If Value >= Decimal.MaxValue - 1000 Then Return Decimal.MaxValue

                Return Value * KILOGRAM_TO_SHORT_TON
            End Function

            Public Overrides Function ToBaseUnit(Value As Decimal) As Decimal
                If Value >= Decimal.MaxValue - 1000 Then Return Decimal.MaxValue

                Return Value / KILOGRAM_TO_SHORT_TON
            End Function
        End Class

        ''' <summary>
        ''' The metric-ton factor 0.001 is applied together with SECOND_PER_YEAR; a t/s reading is a
        ''' thousandth of the kg/s reading.
        ''' </summary>
        Protected Class mMetricTonPerSecond : Inherits Unit
            Public Sub New()
                MyBase.New("t/s", "MetricTonPerSecond")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overrides Function FromBaseUnit(Value As Decimal) As Decimal
                If Value >= Decimal.MaxValue - 1000 Then Return Decimal.MaxValue

                Return (Value * KILOGRAM_TO_METRIC_TON) / SECOND_PER_YEAR
            End Function

            Public Overrides Function ToBaseUnit(Value As Decimal) As Decimal
                If Value >= Decimal.MaxValue - 1000 Then Return Decimal.MaxValue

                Return Value * SECOND_PER_YEAR / KILOGRAM_TO_METRIC_TON
            End Function
        End Class

        ''' <summary>
        ''' A t/min reading is a thousandth of the kg/min reading of the same flow.
        ''' </summary>
        Protected Class mMetricTonPerMinute : Inherits Unit
            Public Sub New()
                MyBase.New("t/min", "MetricTonPerMinute")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overrides Function FromBaseUnit(Value As Decimal) As Decimal
                If Value >= Decimal.MaxValue - 1000 Then Return Decimal.MaxValue

                Return (Value * KILOGRAM_TO_METRIC_TON) / MINUTES_PER_YEAR
            End Function

            Public Overrides Function ToBaseUnit(Value As Decimal) As Decimal
                If Value >= Decimal.MaxValue - 1000 Then Return Decimal.MaxValue

                Return Value * MINUTES_PER_YEAR / KILOGRAM_TO_METRIC_TON
            End Function
        End Class

        ''' <summary>
        ''' A t/h reading is a thousandth of the kg/h reading of the same flow.
        ''' </summary>
        Protected Class mMetricTonPerHour : Inherits Unit
            Public Sub New()
                MyBase.New("t/h", "MetricTonPerHour")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overrides Function FromBaseUnit(Value As Decimal) As Decimal
                If Value >= Decimal.MaxValue - 1000 Then Return Decimal.MaxValue

                Return (Value * KILOGRAM_TO_METRIC_TON) / UnitsParameters.HOURS_PER_YEAR
            End Function

            Public Overrides Function ToBaseUnit(Value As Decimal) As Decimal
                If Value >= Decimal.MaxValue - 1000 Then Return Decimal.MaxValue

                Return Value * UnitsParameters.HOURS_PER_YEAR / KILOGRAM_TO_METRIC_TON
            End Function
        End Class

        ''' <summary>
        ''' A t/d reading is a thousandth of the kg/day reading of the same flow.
        ''' </summary>
        Protected Class mMetricTonPerDay : Inherits Unit
            Public Sub New()
                MyBase.New("t/d", "MetricTonPerDay")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overrides Function FromBaseUnit(Value As Decimal) As Decimal
                If Value >= Decimal.MaxValue - 1000 Then Return Decimal.MaxValue

                Return (Value * KILOGRAM_TO_METRIC_TON * 24 / UnitsParameters.HOURS_PER_YEAR)
            End Function

            Public Overrides Function ToBaseUnit(Value As Decimal) As Decimal
                If Value >= Decimal.MaxValue - 1000 Then Return Decimal.MaxValue

                Return Value * UnitsParameters.HOURS_PER_YEAR / 24 / KILOGRAM_TO_METRIC_TON
            End Function
        End Class

        ''' <summary>
        ''' Uses the same formula as MetricTonPerDay, so odt/d and t/d give the same number for the
        ''' same flow.
        ''' </summary>
        Protected Class mOvenDryMetricTonPerDay : Inherits Unit
            Public Sub New()
                MyBase.New("odt/d", "OvenDryMetricTonPerDay")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overrides Function FromBaseUnit(Value As Decimal) As Decimal
                If Value >= Decimal.MaxValue - 1000 Then Return Decimal.MaxValue

                Return (Value * KILOGRAM_TO_METRIC_TON * 24 / UnitsParameters.HOURS_PER_YEAR)
            End Function

            Public Overrides Function ToBaseUnit(Value As Decimal) As Decimal
                If Value >= Decimal.MaxValue - 1000 Then Return Decimal.MaxValue

                Return Value * UnitsParameters.HOURS_PER_YEAR / 24 / KILOGRAM_TO_METRIC_TON
            End Function
        End Class

        ''' <summary>
        ''' The odt/d figure multiplied by DRY_TON_COEFFICIENT, so an adt/d reading is larger than
        ''' the t/d reading of the same positive flow.
        ''' </summary>
        Protected Class mAirDryMetricTonPerDay : Inherits Unit
            Public Sub New()
                MyBase.New("adt/d", "AirDryMetricTonPerDay")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overrides Function FromBaseUnit(Value As Decimal) As Decimal
                If Value >= Decimal.MaxValue - 1000 Then Return Decimal.MaxValue

                'From Tableau 4b - Flux massique sec APA - bilan masse equipements 
                Return (Value * KILOGRAM_TO_METRIC_TON * 24 / UnitsParameters.HOURS_PER_YEAR) * DRY_TON_COEFFICIENT
            End Function

            ''' <summary>
            ''' Reverses the steps in opposite order and divides by the coefficient last, so
            ''' FromBaseUnit followed by ToBaseUnit returns the input apart from Decimal rounding.
            ''' </summary>
            Public Overrides Function ToBaseUnit(Value As Decimal) As Decimal
                If Value >= Decimal.MaxValue - 1000 Then Return Decimal.MaxValue

                'From Tableau 4b - Flux massique sec APA - bilan masse equipements 
                Return Value * UnitsParameters.HOURS_PER_YEAR / 24 / KILOGRAM_TO_METRIC_TON / DRY_TON_COEFFICIENT
            End Function
        End Class

        ''' <summary>
        ''' Built with the integer STR_MT_PER_YEAR; 5000 kg/yr reads as 5 t/yr.
        ''' </summary>
        Protected Class mMetricTonPerYear : Inherits Unit
            Public Sub New()
                MyBase.New(STR_MT_PER_YEAR, "MetricTonPerYear")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overrides Function FromBaseUnit(Value As Decimal) As Decimal
                If Value >= Decimal.MaxValue - 1000 Then Return Decimal.MaxValue

                Return Value * KILOGRAM_TO_METRIC_TON
            End Function

            Public Overrides Function ToBaseUnit(Value As Decimal) As Decimal
                If Value >= Decimal.MaxValue - 1000 Then Return Decimal.MaxValue

                Return Value / KILOGRAM_TO_METRIC_TON
            End Function
        End Class


        ''' <summary>
        ''' 2,500,000 kg/yr reads as 2.5 kt/yr; ToBaseUnit divides by 0.000001, so 1 kt/yr is stored
        ''' as 1,000,000 kg/yr.
        ''' </summary>
        Protected Class mKiloTonnePerYear : Inherits Unit
            Public Sub New()
                MyBase.New(STR_KILOTON_PER_YEAR, "KiloTonnePerYear")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overrides Function FromBaseUnit(Value As Decimal) As Decimal
                If Value >= Decimal.MaxValue - 1000 Then Return Decimal.MaxValue

                Return Value * KILOGRAM_TO_KILOTONNE
            End Function

            Public Overrides Function ToBaseUnit(Value As Decimal) As Decimal
                If Value >= Decimal.MaxValue - 1000 Then Return Decimal.MaxValue

                Return Value / KILOGRAM_TO_KILOTONNE
            End Function
        End Class

        ''' <summary>
        ''' 3,000,000,000 kg/yr reads as 3 Mt/yr.
        ''' </summary>
        Protected Class mMegaTonnePerYear : Inherits Unit
            Public Sub New()
                MyBase.New(STR_MEGATON_PER_YEAR, "MegaTonnePerYear")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overrides Function FromBaseUnit(Value As Decimal) As Decimal
                If Value >= Decimal.MaxValue - 1000 Then Return Decimal.MaxValue

                Return Value * KILOGRAM_TO_MEGATONNE
            End Function

            Public Overrides Function ToBaseUnit(Value As Decimal) As Decimal
                If Value >= Decimal.MaxValue - 1000 Then Return Decimal.MaxValue

                Return Value / KILOGRAM_TO_MEGATONNE
            End Function
        End Class


        ''' <summary>
        ''' KILOGRAM_TO_POUND multiplies the mass and SECOND_PER_YEAR divides out the time.
        ''' </summary>
        Protected Class mPoundsPerSecond : Inherits Unit
            Public Sub New()
                MyBase.New("lb/s", "PoundsPerSecond")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property

            Public Overrides Function FromBaseUnit(Value As Decimal) As Decimal
                If Value >= Decimal.MaxValue - 1000 Then Return Decimal.MaxValue

                Return (Value * KILOGRAM_TO_POUND) / SECOND_PER_YEAR
            End Function

            Public Overrides Function ToBaseUnit(Value As Decimal) As Decimal
                If Value >= Decimal.MaxValue - 1000 Then Return Decimal.MaxValue

                Return Value * SECOND_PER_YEAR / KILOGRAM_TO_POUND
            End Function
        End Class

        ''' <summary>
        ''' An lb/min reading is 60 times the lb/s reading of the same flow.
        ''' </summary>
        Protected Class mPoundsPerMinute : Inherits Unit
            Public Sub New()
                MyBase.New("lb/min", "PoundsPerMinute")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property

            Public Overrides Function FromBaseUnit(Value As Decimal) As Decimal
                If Value >= Decimal.MaxValue - 1000 Then Return Decimal.MaxValue

                Return (Value * KILOGRAM_TO_POUND) / MINUTES_PER_YEAR
            End Function

            Public Overrides Function ToBaseUnit(Value As Decimal) As Decimal
                If Value >= Decimal.MaxValue - 1000 Then Return Decimal.MaxValue

                Return Value * MINUTES_PER_YEAR / KILOGRAM_TO_POUND
            End Function
        End Class

        ''' <summary>
        ''' Hours per year turns the yearly pounds into pounds per hour.
        ''' </summary>
        Protected Class mPoundsPerHour : Inherits Unit
            Public Sub New()
                MyBase.New("lb/h", "PoundsPerHour")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property

            Public Overrides Function FromBaseUnit(Value As Decimal) As Decimal
                If Value >= Decimal.MaxValue - 1000 Then Return Decimal.MaxValue

                Return (Value * KILOGRAM_TO_POUND) / UnitsParameters.HOURS_PER_YEAR
            End Function

            Public Overrides Function ToBaseUnit(Value As Decimal) As Decimal
                If Value >= Decimal.MaxValue - 1000 Then Return Decimal.MaxValue

                Return Value * UnitsParameters.HOURS_PER_YEAR / KILOGRAM_TO_POUND
            End Function
        End Class

        ''' <summary>
        ''' Multiplying by 24 before dividing by hours per year gives pounds per day.
        ''' </summary>
        Protected Class mPoundsPerDay : Inherits Unit
            Public Sub New()
                MyBase.New("lb/day", "PoundsPerDay")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property

            Public Overrides Function FromBaseUnit(Value As Decimal) As Decimal
                If Value >= Decimal.MaxValue - 1000 Then Return Decimal.MaxValue

                Return (Value * KILOGRAM_TO_POUND * 24 / UnitsParameters.HOURS_PER_YEAR)
            End Function

            Public Overrides Function ToBaseUnit(Value As Decimal) As Decimal
                If Value >= Decimal.MaxValue - 1000 Then Return Decimal.MaxValue

                Return Value * UnitsParameters.HOURS_PER_YEAR / 24 / KILOGRAM_TO_POUND
            End Function
        End Class

        ''' <summary>
        ''' There is no time factor: 100 kg/yr reads as 220.46 lb/yr, and 1 lb/yr is stored as about
        ''' 0.4536 kg/yr.
        ''' </summary>
        Protected Class mPoundsPerYear : Inherits Unit
            Public Sub New()
                MyBase.New("lb/yr", "PoundsPerYear")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property

            Public Overrides Function FromBaseUnit(Value As Decimal) As Decimal
                If Value >= Decimal.MaxValue - 1000 Then Return Decimal.MaxValue

                Return Value * KILOGRAM_TO_POUND
            End Function

            Public Overrides Function ToBaseUnit(Value As Decimal) As Decimal
                If Value >= Decimal.MaxValue - 1000 Then Return Decimal.MaxValue

                Return Value / KILOGRAM_TO_POUND
            End Function
        End Class

        ''' <summary>
        ''' KILOGRAM_TO_KILOPOUND is KILOGRAM_TO_POUND / 1000, so a klb/h reading is a thousandth of
        ''' the lb/h reading.
        ''' </summary>
        Protected Class mKiloPoundsPerHour : Inherits Unit
            Public Sub New()
                MyBase.New("klb/h", "KiloPoundsPerHour")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property

            Public Overrides Function FromBaseUnit(Value As Decimal) As Decimal
                If Value >= Decimal.MaxValue - 1000 Then Return Decimal.MaxValue

                Return (Value * KILOGRAM_TO_KILOPOUND) / UnitsParameters.HOURS_PER_YEAR
            End Function

            Public Overrides Function ToBaseUnit(Value As Decimal) As Decimal
                If Value >= Decimal.MaxValue - 1000 Then Return Decimal.MaxValue

                Return Value * UnitsParameters.HOURS_PER_YEAR / KILOGRAM_TO_KILOPOUND
            End Function
        End Class

        ''' <summary>
        ''' There is no time factor: 1000 kg/yr reads as 2.2046 klb/yr.
        ''' </summary>
        Protected Class mKiloPoundsPerYear : Inherits Unit
            Public Sub New()
                MyBase.New("klb/yr", "KiloPoundsPerYear")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property

            Public Overrides Function FromBaseUnit(Value As Decimal) As Decimal
                If Value >= Decimal.MaxValue - 1000 Then Return Decimal.MaxValue

                Return Value * KILOGRAM_TO_KILOPOUND
            End Function

            Public Overrides Function ToBaseUnit(Value As Decimal) As Decimal
                If Value >= Decimal.MaxValue - 1000 Then Return Decimal.MaxValue

                Return Value / KILOGRAM_TO_KILOPOUND
            End Function
        End Class

    End Class
#End Region

End Class

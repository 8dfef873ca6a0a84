''' <summary>
''' Holds a heat rate whose stored base value is in kilowatts, alongside a current unit, and builds
''' it either from a value and a unit or from flow, specific heat and temperature difference as Q =
''' m·cp·ΔT. Every calculating constructor overload converts its plain Decimals, temperatures or
''' volume flow and then passes them to the MassFlow/SpecificHeat/DeltaTemperature constructor. A
''' base value of Decimal.MaxValue marks an invalid or missing load; Null, Add, Substract and both
''' Convert overloads produce, pass along or translate that marker. The nested Unit class keeps one
''' shared instance per unit, each converting to and from kilowatts, and supplies the lists of units
''' to choose from.
''' </summary>
Public Class HeatLoad
    Inherits AMeasure

    Public Overrides ReadOnly Property GetBaseUnit() As AMeasure.Unit
        Get
            Return Unit.BaseUnit
        End Get
    End Property

#Region "Constants"
    Public Const Denotation As String = "Heat load"
#End Region

#Region "Constructors"
    ''' <summary>
    ''' Constructs a new HeatLoad measure with values in the base Units.
    ''' </summary>
    ''' <param name="Value">Value expressed in base Units</param>
    Public Sub New(ByVal Value As Decimal)
        MyClass.New(Value, Unit.BaseUnit)
    End Sub
    ''' <summary>
    ''' Constructs a new HeatLoad measure
    ''' </summary>
    ''' <param name="Value">Value expressed in base Units</param>
    ''' <param name="Unit">Unit of the value</param>
    Public Sub New(ByVal Value As Decimal, ByVal Unit As Unit)
        MyBase.New(Value, Unit)
    End Sub

    Public Sub New(ByVal Copie As HeatLoad)
        ' The copy is built in the source's current unit, so Clone keeps the unit the source uses.
        MyClass.New(Copie.Value, Copie.mobjCurrentUnit)
    End Sub

    Public Sub New()
        MyClass.New(0D)
    End Sub
    ''' <summary>
    ''' Computes Q = flow × cp × ΔT in kg/s × kJ/(kg·°C) × °C, which gives kJ/s, that is kW.
    ''' </summary>
    Public Sub New(Flow As MassFlow, Cp As SpecificHeat, Delta As DeltaTemperature)
        ' Starting in kilowatts matters because the product below is written straight into the
        ' base value, which is kilowatts, with no unit conversion.
        MyClass.New(0D, Unit.KiloWatt)
        Try
            ' Invalid inputs and any exception while reading or multiplying, such as a Decimal
            ' overflow, leave the Decimal.MaxValue marker instead of throwing.
            If UnitUtil.AreValidNumbers(Flow, Cp, Delta) Then
                ' Example: 2 kg/s × 4.18 kJ/(kg·°C) × 10 °C = 83.6, stored as 83.6 kW.
                mdecValueBaseUnit = Flow(MassFlow.Unit.KiloPerSecond) * Cp(SpecificHeat.Unit.KiloJoulePerKilogramCelsius) * Delta(DeltaTemperature.Unit.Celsius)
            Else
                mdecValueBaseUnit = Decimal.MaxValue
            End If
        Catch
            mdecValueBaseUnit = Decimal.MaxValue
        End Try

    End Sub
    ''' <summary>
    ''' A plain Decimal delta is taken as a difference in degrees Celsius.
    ''' </summary>
    Public Sub New(Flow As MassFlow, Cp As SpecificHeat, Delta As Decimal)
        MyClass.New(Flow, Cp, New DeltaTemperature(Delta, DeltaTemperature.Unit.Celsius))
    End Sub
    ''' <summary>
    ''' Subtraction order is Temperature1 minus Temperature2, so the load is positive when the first
    ''' temperature is the higher one.
    ''' </summary>
    Public Sub New(Flow As MassFlow, Cp As SpecificHeat, Temperature1 As Temperature, Temperature2 As Temperature)
        MyClass.New(Flow, Cp, Temperature1 - Temperature2)
    End Sub
    ''' <summary>
    ''' The liquid volume flow is turned into a MassFlow before the temperature difference is taken.
    ''' </summary>
    Public Sub New(Flow As VolumeFlowLiquid, Cp As SpecificHeat, Temperature1 As Temperature, Temperature2 As Temperature)
        MyClass.New(New MassFlow(Flow), Cp, Temperature1, Temperature2)
    End Sub
    ''' <summary>
    ''' The Temperature argument is read in Celsius and used directly as the difference, not
    ''' subtracted from anything.
    ''' </summary>
    Public Sub New(Flow As VolumeFlowLiquid, Cp As SpecificHeat, Delta As Temperature)
        MyClass.New(New MassFlow(Flow), Cp, New DeltaTemperature(Delta(Temperature.Unit.Celsius), DeltaTemperature.Unit.Celsius))
    End Sub

    ''' <summary>
    ''' Plain Decimals are taken as kg/s for the flow and kJ/(kg·°C) for cp.
    ''' </summary>
    Public Sub New(Flow As Decimal, Cp As Decimal, ByVal Temperature1 As Decimal, ByVal Temperature2 As Decimal)
        MyClass.New(Flow, New SpecificHeat(Cp, SpecificHeat.Unit.KiloJoulePerKilogramCelsius), Temperature1, Temperature2)
    End Sub
    Public Sub New(Flow As Decimal, Cp As SpecificHeat, ByVal Temperature1 As Decimal, ByVal Temperature2 As Decimal)
        ' The two Decimal temperatures are subtracted as plain numbers, so they must share a
        ' scale; the difference is then treated as Celsius.
        MyClass.New(New MassFlow(Flow, MassFlow.Unit.KiloPerSecond), Cp, Temperature1 - Temperature2)
    End Sub
    Public Sub New(Flow As MassFlow, Cp As SpecificHeat, ByVal Temperature1 As Decimal, ByVal Temperature2 As Decimal)
        MyClass.New(Flow, Cp, Temperature1 - Temperature2)
    End Sub
    Public Sub New(Flow As Decimal, Cp As SpecificHeat, Temperature1 As Temperature, Temperature2 As Temperature)
        MyClass.New(New MassFlow(Flow, MassFlow.Unit.KiloPerSecond), Cp, _
                    Temperature1 - Temperature2)
    End Sub

    ''' <summary>
    ''' Sums several loads in the given unit and skips invalid ones; unlike Add, one bad entry does
    ''' not make the whole result invalid.
    ''' </summary>
    Public Sub New(ByVal Unit As Unit, ParamArray PowerEnergies() As HeatLoad)
        MyClass.New(0D, Unit)

        Dim decCumul As Decimal

        For Each pwr As HeatLoad In PowerEnergies
            ' With no loads, or only invalid ones, the result is zero.
            If pwr.IsValidNumber Then
                decCumul += pwr(Unit)
            End If
        Next

        ' Here Unit is the parameter, so the sum is converted back to kW by the chosen unit's
        ' instance. Example: Unit = MW with 500 kW and 1 MW gives 0.5 + 1 = 1.5 MW, stored as 1500
        ' kW.
        mdecValueBaseUnit = Unit.ToBaseUnit(decCumul)
    End Sub

    ''' <summary>
    ''' Flow is read in kg/s and multiplied by the difference Value1 − Value2; the product is stored
    ''' as kilowatts without any validity check.
    ''' </summary>
    Public Sub New(Flow As VolumeFlowLiquid, Value1 As Decimal, Value2 As Decimal)
        MyClass.New(0, Unit.KiloWatt)
        mdecValueBaseUnit = Flow(VolumeFlowLiquid.Unit.KiloPerSecond) * (Value1 - Value2)
    End Sub

    ''' <summary>
    ''' The threshold defaults to 1 kW; the comparison uses the base class's &lt; operator.
    ''' </summary>
    Public Function IsBelowThreshold(Optional ByVal Threshold As Decimal = 1) As Boolean
        Dim theshold As New HeatLoad(Threshold, HeatLoad.Unit.KiloWatt)
        Return Me < theshold
    End Function

    Public Function IsBelowThreshold(Unit As HeatLoad.Unit, Optional ByVal Threshold As Decimal = 1) As Boolean
        Dim theshold As New HeatLoad(Threshold, Unit)
        Return Me < theshold
    End Function
    ''' <summary>
    ''' Defined as not below, so a load exactly equal to the threshold counts as above: 1 kW with
    ''' the default threshold returns True.
    ''' </summary>
    Public Function IsAboveThreshold(Optional ByVal Threashold As Decimal = 1) As Boolean
        Return Not IsBelowThreshold(Threashold)
    End Function

    Public Function IsAboveThreshold(Unit As HeatLoad.Unit, Optional ByVal Threshold As Decimal = 1) As Boolean
        Return Not IsBelowThreshold(Unit, Threshold)
    End Function

#End Region

    Public Sub New(ByVal Base As HeatLoad, ByVal Proposed As HeatLoad)
        MyBase.New(Base, Proposed)
    End Sub

    Public Overrides Function Clone() As Object
        Return New HeatLoad(Me)
    End Function

    ''' <summary>
    ''' Decimal.MaxValue in the base unit is the invalid marker that Add, Substract and Convert
    ''' check for.
    ''' </summary>
    Public Shared Function Null() As HeatLoad
        Return New HeatLoad(Decimal.MaxValue)
    End Function

    ''' <summary>
    ''' Works in this instance's current unit, and the result keeps that unit. Example: 1 MW
    ''' (current unit MW) plus 500 kW gives 1 + 0.5 = 1.5 MW.
    ''' </summary>
    Public Function Add(ParamArray Energy As HeatLoad()) As HeatLoad
        Dim decCumul As Decimal = Me(mobjCurrentUnit)

        ' An invalid receiver is returned as it stands, so the invalid marker carries through.
        If Not decCumul.IsValidNumber Then
            Return New HeatLoad(decCumul, mobjCurrentUnit)
        End If

        For Each p As HeatLoad In Energy
            ' One invalid operand makes the whole result the invalid marker, and the remaining
            ' operands are not read.
            If Not p.IsValidNumber Then
                Return New HeatLoad(Decimal.MaxValue, mobjCurrentUnit)
            Else
                decCumul += p(mobjCurrentUnit)
            End If
        Next
        Return New HeatLoad(decCumul, mobjCurrentUnit)
    End Function


    ''' <summary>
    ''' Mirrors Add with the same invalid-value rules, but subtracts each operand in turn: 2 MW
    ''' minus 300 kW, in MW, gives 2 − 0.3 = 1.7 MW.
    ''' </summary>
    Public Function Substract(ParamArray Energy As HeatLoad()) As HeatLoad
        Dim decCumul As Decimal = Me(mobjCurrentUnit)

        If Not decCumul.IsValidNumber Then
            Return New HeatLoad(decCumul, mobjCurrentUnit)
        End If

        For Each p As HeatLoad In Energy
            If Not p.IsValidNumber Then
                Return New HeatLoad(Decimal.MaxValue, mobjCurrentUnit)
            Else
                decCumul -= p(mobjCurrentUnit)
            End If
        Next
        Return New HeatLoad(decCumul, mobjCurrentUnit)
    End Function


#Region "Operators"
    ''' <summary>
    ''' The result takes the left operand's current unit, so swapping the operands can change the
    ''' unit of the result.
    ''' </summary>
    Public Overloads Shared Operator +(ByVal Value1 As HeatLoad, ByVal Value2 As HeatLoad) As HeatLoad
        Return Value1.Add(Value2)
    End Operator

    Public Overloads Shared Operator -(ByVal Value1 As HeatLoad, ByVal Value2 As HeatLoad) As HeatLoad
        Return Value1.Substract(Value2)
    End Operator

    ''' <summary>
    ''' A missing unit gives Decimal.MaxValue; when the two units are equal the value is returned
    ''' unchanged, which avoids a round trip through kilowatts.
    ''' </summary>
    Public Overloads Shared Function Convert(ByVal value As Decimal, ByVal From As Unit, ByVal [To] As Unit) As Decimal
        If From Is Nothing Or [To] Is Nothing Then Return Decimal.MaxValue
        If From.Equals([To]) Then Return value

        ' Otherwise the value is placed in From, which converts it to kW, and then read back in
        ' To.
        Return (New HeatLoad(value, From))([To])
    End Function

    Public Overloads Shared Function Convert(ByVal value As Double, ByVal From As Unit, ByVal [To] As Unit) As Double
        ' This literal is the Double nearest to Decimal.MaxValue, the same marker the Decimal
        ' overload returns.
        If From Is Nothing Or [To] Is Nothing Then Return 7.922816251426434E+28
        If From.Equals([To]) Then Return value

        Dim dec As Decimal
        ' NaN is mapped to the invalid marker on the way in, and an invalid measure comes back out
        ' as NaN.
        If Double.IsNaN(value) Then dec = Decimal.MaxValue Else dec = value
        Dim m As New HeatLoad(dec, From)

        If m.Value = Decimal.MaxValue Then
            Return Double.NaN
        Else
            Return m([To])
        End If
    End Function
#End Region

#Region "Units"
    ''' <summary>
    ''' Each shared field below holds one instance of a private subclass; BaseUnit is KiloWatt, so
    ''' every FromBaseUnit and ToBaseUnit converts to or from kilowatts.
    ''' </summary>
    Public MustInherit Class Unit
        Inherits AMeasure.Unit

        ''' <summary>
        ''' Index 2 in Grouping selects the eight-unit list.
        ''' </summary>
        Public Const DEFAULT_UNITS_LIST_INDEX As Integer = 2

        Public Shared KiloWatt As Unit = New mKiloWatt
        Public Shared MMBTUPerHour As Unit = New mMMBtuPerhour
        Public Shared BTUPerHours As Unit = New mBtuPerHour
        Public Shared MMBTUPerYear As Unit = New mMMBTUPerYears

        Public Shared MegaWatt As Unit = New mMegaWatt
        Public Shared BHP As Unit = New mBHP
        Public Shared GigaJoulePerHour As Unit = New mGigaJoulePerHour
        Public Shared KilocaloriePerHour As Unit = New mKilocaloriePerHour
        Public Shared KiloJoulePerHour As Unit = New mKiloJoulePerHour
        Public Shared KiloJoulePerMinute As Unit = New mKiloJoulePerMinute
        Public Shared MegaJoulePerHour As Unit = New mMegaJoulePerHour
        Public Shared BaseUnit As Unit = KiloWatt

        Private Const STR_MM_BTU_PER_YEAR As Integer = 104
        Private Const STR_GJ_PER_YR As Integer = 106
        Private Const KILO_TO_MEGA As Decimal = 0.001D

        ''' <summary>
        ''' Applied to kilowatt values: 100 kW × 0.0034118 ≈ 0.3412 MMBtu/h.
        ''' </summary>
        Private Const WATT_TO_MMBTUHOUR As Decimal = 0.0034118048447628795632889799D
        ''' <summary>
        ''' 1 kW × 3412.14 ≈ 3412 Btu/h, and dividing converts back.
        ''' </summary>
        Private Const KILOWATT_TO_BTUHOUR As Decimal = 3412.14115649D
        ''' <summary>
        ''' Applied to kilowatt values: 100 kW × 0.10194 ≈ 10.19 BHP.
        ''' </summary>
        Private Const WATT_TO_BHP As Decimal = 0.101941995D
        Private Const KILOWATT_TO_GIGAJOULEHOUR As Decimal = 0.0036D
        Private Const KILOWATT_TO_KCALHOUR As Decimal = 860.4371000000001D
        Private Const KILOWATT_TO_KILOJOULEHOUR As Decimal = 3600D
        Private Const KILOWATT_TO_KILOJOULEMINUTE As Decimal = 60D
        Private Const KILOWATT_TO_MEGAJOULEHOUR As Decimal = 3.6D

        ''' <summary>
        ''' MegaWatt and BHP appear only here and in Grouping index 4.
        ''' </summary>
        Public Overrides ReadOnly Property AllUnits As IEnumerable(Of IUnit)
            Get
                Return New List(Of IUnit) From {KiloWatt, BTUPerHours, MMBTUPerHour, MMBTUPerYear,
                                       GigaJoulePerHour, KilocaloriePerHour, KiloJoulePerHour,
                                       KiloJoulePerMinute, MegaJoulePerHour,
                                       MegaWatt, BHP}
            End Get
        End Property

        ''' <summary>
        ''' Index 0 or below returns every unit; 1 and 3 return the same three units; 2 returns
        ''' eight; 4 returns five; any index above 4 matches no Case and returns an empty list.
        ''' </summary>
        Default Public Overrides ReadOnly Property Grouping(Index As Integer) As IEnumerable(Of IUnit)
            Get
                If Index <= 0 Then
                    Return AllUnits
                End If

                Dim lst As New List(Of AUnit)
                Select Case Index
                    Case 1
                        lst.Add(KiloWatt)
                        lst.Add(MMBTUPerHour)
                        lst.Add(GigaJoulePerHour)
                    Case 2
                        lst.Add(KiloWatt)

                        lst.Add(BTUPerHours)
                        lst.Add(MMBTUPerHour)
                        lst.Add(GigaJoulePerHour)
                        lst.Add(KilocaloriePerHour)
                        lst.Add(KiloJoulePerHour)
                        lst.Add(KiloJoulePerMinute)
                        lst.Add(MegaJoulePerHour)
                    Case 3
                        lst.Add(KiloWatt)
                        lst.Add(MMBTUPerHour)
                        lst.Add(GigaJoulePerHour)
                    Case 4
                        lst.Add(KiloWatt)
                        lst.Add(MegaWatt)
                        lst.Add(MMBTUPerHour)
                        lst.Add(GigaJoulePerHour)
                        lst.Add(BHP)
                End Select
                Return lst
            End Get
        End Property
        Private Sub New(ByVal Symbol As String, ByVal Denotation As String)
            MyBase.New(Symbol, Denotation)
        End Sub

        Private Sub New(ByVal SymbolIndex As Integer, ByVal Denotation As String)
            MyBase.New(SymbolIndex, Denotation)
        End Sub

        ''' <summary>
        ''' The base unit itself, so both conversions return the value unchanged.
        ''' </summary>
        Protected Class mKiloWatt
            Inherits Unit

            Public Sub New()
                MyBase.New("kW", "KiloWatt")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value
            End Function

            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value
            End Function

        End Class

        Protected Class mMegaWatt
            Inherits Unit
            Public Sub New()
                MyBase.New("MW", "MegaWatt")
            End Sub

            ''' <summary>
            ''' 2500 kW × 0.001 = 2.5 MW, and ToBaseUnit divides by 0.001 to give 2500 kW back.
            ''' </summary>
            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value * KILO_TO_MEGA
            End Function
            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value / KILO_TO_MEGA
            End Function
            Public Overrides ReadOnly Property DecimalPrecisionBonus As Integer
                Get
                    Return 1
                End Get
            End Property

            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property
        End Class
        Protected Class mMMBtuPerhour
            Inherits Unit
            Public Sub New()
                MyBase.New("MMBtu/h", "MMBtuPerhours")
            End Sub
            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value * WATT_TO_MMBTUHOUR
            End Function
            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value / WATT_TO_MMBTUHOUR
            End Function
            Public Overrides ReadOnly Property DecimalPrecisionBonus As Integer
                Get
                    Return 2
                End Get
            End Property
            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property
        End Class
        Protected Class mGigaJoulePerHour
            Inherits Unit
            Public Sub New()
                MyBase.New("GJ/h", "GigaJoulePerHour")
            End Sub

            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value * KILOWATT_TO_GIGAJOULEHOUR
            End Function
            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value / KILOWATT_TO_GIGAJOULEHOUR
            End Function
            Public Overrides ReadOnly Property DecimalPrecisionBonus As Integer
                Get
                    Return 1
                End Get
            End Property

            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property
        End Class
        ''' <summary>
        ''' Built from a symbol index rather than a literal symbol string.
        ''' </summary>
        Protected Class mMMBTUPerYears
            Inherits Unit
            Public Sub New()
                MyBase.New(STR_MM_BTU_PER_YEAR, "MMBtuPerYears")
            End Sub
            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property
            ''' <summary>
            ''' Converts to MMBtu/h first, then multiplies by UnitsParameters.HOURS_PER_YEAR;
            ''' ToBaseUnit divides by both factors in the reverse order.
            ''' </summary>
            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value * WATT_TO_MMBTUHOUR * UnitsParameters.HOURS_PER_YEAR
            End Function
            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value / WATT_TO_MMBTUHOUR / UnitsParameters.HOURS_PER_YEAR
            End Function
            ''' <summary>
            ''' Returns the symbol resolved from the index passed to the base constructor.
            ''' </summary>
            Public Overrides Function ToString() As String
                Return Symbol
            End Function
        End Class
        Protected Class mBHP
            Inherits Unit
            Public Sub New()
                MyBase.New("BHP", "BoilerHorsePower")
            End Sub
            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value * WATT_TO_BHP
            End Function
            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value / WATT_TO_BHP
            End Function
            Public Overrides ReadOnly Property DecimalPrecisionBonus As Integer
                Get
                    Return 2
                End Get
            End Property
            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property
        End Class
        Protected Class mKilocaloriePerHour
            Inherits Unit
            Public Sub New()
                MyBase.New("kCal/h", "KilocaloriePerHour")
            End Sub
            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                ' 1 kW × 860.4371 ≈ 860.4 kCal/h.
                Return Value * KILOWATT_TO_KCALHOUR
            End Function
            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value / KILOWATT_TO_KCALHOUR
            End Function
            Public Overrides ReadOnly Property DecimalPrecisionBonus As Integer
                Get
                    Return 1
                End Get
            End Property
            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property
        End Class
        Protected Class mKiloJoulePerHour
            Inherits Unit
            Public Sub New()
                MyBase.New("kJ/h", "KiloJoulePerHour")
            End Sub
            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                ' 1 kW is 1 kJ/s, so the factor is 3600 per hour here, 60 per minute and 3.6 MJ
                ' per hour in the classes below.
                Return Value * KILOWATT_TO_KILOJOULEHOUR
            End Function
            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value / KILOWATT_TO_KILOJOULEHOUR
            End Function
            Public Overrides ReadOnly Property DecimalPrecisionBonus As Integer
                Get
                    Return 0
                End Get
            End Property
            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property
        End Class

        Protected Class mKiloJoulePerMinute
            Inherits Unit
            Public Sub New()
                MyBase.New("kJ/min", "KiloJoulePerMinute")
            End Sub
            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value * KILOWATT_TO_KILOJOULEMINUTE
            End Function
            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value / KILOWATT_TO_KILOJOULEMINUTE
            End Function
            Public Overrides ReadOnly Property DecimalPrecisionBonus As Integer
                Get
                    Return 2
                End Get
            End Property
            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property
        End Class
        Protected Class mMegaJoulePerHour
            Inherits Unit
            Public Sub New()
                MyBase.New("MJ/h", "MegaJoulePerHour")
            End Sub
            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value * KILOWATT_TO_MEGAJOULEHOUR
            End Function
            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value / KILOWATT_TO_MEGAJOULEHOUR
            End Function
            Public Overrides ReadOnly Property DecimalPrecisionBonus As Integer
                Get
                    Return 2
                End Get
            End Property
            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property
        End Class
        Protected Class mBtuPerHour
            Inherits Unit
            Public Sub New()
                MyBase.New("Btu/h", "BtuPerHour")
            End Sub

            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value * KILOWATT_TO_BTUHOUR
            End Function
            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value / KILOWATT_TO_BTUHOUR
            End Function
            Public Overrides ReadOnly Property DecimalPrecisionBonus As Integer
                Get
                    Return 0
                End Get
            End Property
            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property
        End Class
    End Class
#End Region
End Class

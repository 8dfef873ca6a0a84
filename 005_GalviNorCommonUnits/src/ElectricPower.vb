''' <summary>
''' Represents an electric power quantity on top of the AMeasure base class, with kilowatts as the
''' base unit that each unit converts to and from. A nested MustInherit Unit class holds one shared
''' instance per supported unit. Each concrete subclass supplies a symbol, a measurement system and
''' a FromBaseUnit/ToBaseUnit pair that multiplies or divides by fixed Decimal factors relative to
''' kilowatts. Constructors chain down to the base constructor with a value and a unit, defaulting
''' to zero kilowatts. The shared Convert overloads build a temporary measure in the source unit and
''' read it back in the target unit. The Double overload maps NaN to the base class's invalid-value
''' sentinel on the way in and back to NaN on the way out.
''' </summary>
Public Class ElectricPower
    Inherits AMeasure

    ''' <summary>
    ''' Display name of the measure type as a whole, separate from the per-unit denotation strings
    ''' passed to the Unit constructor.
    ''' </summary>
    Public Const Denotation As String = "Electric power"

#Region "Properties"

    ''' <summary>
    ''' Reports kilowatts, because Unit.BaseUnit is set to the KiloWatt instance; every unit's
    ''' FromBaseUnit and ToBaseUnit below are written relative to this unit.
    ''' </summary>
    Public Overrides ReadOnly Property GetBaseUnit() As AMeasure.Unit
        Get
            Return Unit.BaseUnit
        End Get
    End Property

#End Region

#Region "Constructors"

    ''' <summary>
    ''' Creates a new electric power
    ''' </summary>
    ''' <param name="Value">Electric power value</param>
    Public Sub New(ByVal Value As Decimal)
        ' The value is taken as kilowatts, since this overload forwards Unit.BaseUnit as the unit.
        Me.New(Value, Unit.BaseUnit)
    End Sub

    ''' <summary>
    ''' Creates a new electric power
    ''' </summary>
    ''' <param name="Value">Electric power value</param>
    ''' <param name="Unit">Electric power unit</param>
    Public Sub New(ByVal Value As Decimal, ByVal Unit As Unit)
        ' Every constructor except the Base/Proposed one ends here, so the value and unit handed
        ' to AMeasure are all the state this class sets.
        MyBase.New(Value, Unit)
    End Sub

    ''' <summary>
    ''' Creates a new electric power
    ''' </summary>
    Public Sub New(ByVal Copie As ElectricPower)
        ' Copies the value and the current unit of Copie; the unit goes over as the same object
        ' reference, which fits the one-instance-per-unit shared fields below. A Nothing argument
        ' raises NullReferenceException when Copie.Value is read.
        Me.New(Copie.Value, Copie.mobjCurrentUnit)
    End Sub

    ''' <summary>
    ''' Creates a new electric power
    ''' </summary>
    Public Sub New()
        ' Chains through the single-value overload, so a default instance is 0 kilowatts.
        Me.New(0D)
    End Sub

    ''' <summary>
    ''' Creates a new electric power
    ''' </summary>
    ''' <param name="Base">Electric power to adjust</param>
    ''' <param name="Proposed">Electric power for adjustment</param>
    Public Sub New(ByVal Base As ElectricPower, ByVal Proposed As ElectricPower)
        ' Passes both measures straight to the matching AMeasure constructor; this class adds no
        ' handling of its own for them.
        MyBase.New(Base, Proposed)
    End Sub

#End Region

#Region "Methods"

    Public Overrides Function Clone() As Object
        ' Goes through the copy constructor, so the clone holds the same value and unit as this
        ' instance but is a separate ElectricPower object.
        Return New ElectricPower(Me)
    End Function

    ''' <summary>
    ''' Converts a bare Decimal between two units without keeping a measure; for example
    ''' Convert(2500D, KiloWatt, MegaWatt) builds a 2500 kW measure and reads it in MW, which by the
    ''' MW factor is 2.5.
    ''' </summary>
    Public Shared Function Convert(ByVal value As Decimal, ByVal From As ElectricPower.Unit, ByVal [To] As ElectricPower.Unit) As Decimal

        ' A missing unit yields the InvalidValue sentinel rather than an exception, so callers
        ' must compare the result against InvalidValue. Or evaluates both tests, and neither has
        ' side effects.
        If From Is Nothing Or [To] Is Nothing Then Return InvalidValue

        ' Equal units return the input untouched, skipping the temporary measure and its
        ' conversion.
        If From.Equals([To]) Then Return value

        With New ElectricPower(value, From)
            ' Item with a unit argument reads the temporary measure expressed in that unit, which
            ' is the conversion result; the measure is dropped once the With block ends.
            Return .Item([To])
        End With
    End Function

    ''' <summary>
    ''' Double counterpart of the Decimal overload: a NaN input comes back as NaN instead of
    ''' raising, and a missing unit gives InvalidValueDouble.
    ''' </summary>
    Public Shared Function Convert(ByVal value As Double, ByVal From As ElectricPower.Unit, ByVal [To] As ElectricPower.Unit) As Double

        If From Is Nothing Or [To] Is Nothing Then Return InvalidValueDouble

        If From.Equals([To]) Then Return value

        Dim decEnergy As Decimal

        ' NaN has no Decimal equivalent, so it is replaced by the InvalidValue sentinel before the
        ' measure is built.
        If Double.IsNaN(value) Then
            decEnergy = InvalidValue
        Else
            ' Implicit Double-to-Decimal conversion; an infinite value or one beyond Decimal's
            ' range raises OverflowException here.
            decEnergy = value
        End If

        With New ElectricPower(decEnergy, From)
            ' A measure holding the sentinel, whether it came from NaN or from an input equal to
            ' InvalidValue, is reported back as NaN rather than being converted.
            If .Value = InvalidValue Then
                Return Double.NaN
            Else
                ' The Decimal result widens to Double on return.
                Return .Item([To])
            End If
        End With
    End Function

#End Region

#Region "Classe Heart"

    ''' <summary>
    ''' Every unit is a subclass that multiplies by a factor in FromBaseUnit (kilowatts to the unit)
    ''' and divides by the same factor in ToBaseUnit (unit to kilowatts), so each pair is an inverse
    ''' apart from Decimal rounding.
    ''' </summary>
    MustInherit Class Unit
        Inherits AMeasure.Unit

        ''' <summary>
        ''' Matches the only specific case in Grouping, so this index selects the short kW/MW/hp
        ''' list.
        ''' </summary>
        Public Const DEFAULT_UNITS_LIST_INDEX As Integer = 2

#Region "Conversions"
        ''' <summary>
        ''' Factors are multipliers from one kilowatt to the named unit; the D suffix makes them
        ''' Decimal literals, stored as written rather than as binary approximations.
        ''' </summary>
        Private Const KILOWATT_TO_HORSEPOWER As Decimal = 1.34102209D
        Private Const KILOWATT_TO_BOILERHORSEPOWER As Decimal = 0.10192997268174803D
        Private Const KILOWATT_TO_MBTUPERHOUR As Decimal = 0.003412D

        ''' <summary>
        ''' Powers of ten: 1 kW is 0.001 MW and 0.000001 GW.
        ''' </summary>
        Private Const KILOWATT_TO_MEGAWATT As Decimal = 0.001D
        Private Const KILOWATT_TO_GIGAWATT As Decimal = 0.000001D

        ''' <summary>
        ''' 1 kW is 1 kJ per second, so 60 kJ/min, 0.06 MJ/min and 0.00006 GJ/min; the per-hour,
        ''' per-day and per-year units scale these per-minute factors instead of having constants of
        ''' their own.
        ''' </summary>
        Private Const KILOWATT_TO_KILOJOULEPERMINUTE As Decimal = 60
        Private Const KILOWATT_TO_MEGAJOULEPERMINUTE As Decimal = 0.06D
        Private Const KILOWATT_TO_GIGAJOULEPERMINUTE As Decimal = 0.00006D

        ''' <summary>
        ''' The MMBtu factor is the Btu factor divided by one million (56.869027219 to
        ''' 0.000056869027219); both are per-minute values that the hour, day and year units scale
        ''' up.
        ''' </summary>
        Private Const KILOWATT_TO_BTUPERMINUTE As Decimal = 56.869027219D
        Private Const KILOWATT_TO_MBTUPERMINUTE As Decimal = 0.000056869027219D

        ''' <summary>
        ''' Also serves as seconds per minute: the kJ/h unit multiplies by it twice to get 3600.
        ''' </summary>
        Protected Const MINUTES_TO_HOUR As Decimal = 60
        Protected Const HOURS_TO_DAY As Decimal = 24
#End Region

#Region "Units"

        ''' <summary>
        ''' Shared initializers run in declaration order, so BaseUnit must stay below KiloWatt;
        ''' placed earlier it would capture Nothing.
        ''' </summary>
        Public Shared KiloWatt As Unit = New mKiloWatt
        Public Shared MegaWatt As Unit = New mMegaWatt
        Public Shared GigaWatt As Unit = New mGigaWatt
        Public Shared HorsePower As Unit = New mHorsePower
        ''' <summary>
        ''' An alias of the KiloWatt instance, not a separate unit, which is why AllUnits lists 25
        ''' entries for these 26 fields.
        ''' </summary>
        Public Shared BaseUnit As Unit = KiloWatt

        Public Shared KiloJoulePerMinute As Unit = New mKiloJoulePerMinute
        Public Shared KiloJoulePerHour As Unit = New mKiloJoulePerHour
        Public Shared KiloJoulePerDay As Unit = New mKiloJoulePerDay
        Public Shared KiloJoulePerYear As Unit = New mKiloJoulePerYear
        Public Shared MegaJoulePerMinute As Unit = New mMegaJoulePerMinute
        Public Shared MegaJoulePerHour As Unit = New mMegaJoulePerHour
        Public Shared MegaJoulePerDay As Unit = New mMegaJoulePerDay
        Public Shared MegaJoulePerYear As Unit = New mMegaJoulePerYear
        Public Shared GigaJoulePerMinute As Unit = New mGigaJoulePerMinute
        Public Shared GigaJoulePerHour As Unit = New mGigaJoulePerHour
        Public Shared GigaJoulePerDay As Unit = New mGigaJoulePerDay
        Public Shared GigaJoulePerYear As Unit = New mGigaJoulePerYear

        Public Shared BoilerHorsepower As Unit = New mBoilerHorsepower

        Public Shared BtuPerMinute As Unit = New mBtuPerMinute
        Public Shared BtuPerHour As Unit = New mBtuPerHour
        Public Shared BtuPerDay As Unit = New mBtuPerDay
        Public Shared BtuPerYear As Unit = New mBtuPerYear
        Public Shared MMBtuPerMinute As Unit = New mMMBtuPerMinute
        Public Shared MMBtuPerHour As Unit = New mMMBtuPerHour
        Public Shared MMBtuPerDay As Unit = New mMMBtuPerDay
        Public Shared MMBtuPerYear As Unit = New mMMBtuPerYear

#End Region

#Region "Constructeur"
        ''' <summary>
        ''' Private, so only the unit classes nested inside Unit can derive from it and call this
        ''' constructor; code elsewhere reaches units only through the shared fields.
        ''' </summary>
        Private Sub New(ByVal Symbol As String, ByVal Denotation As String)
            MyBase.New(Symbol, Denotation)
        End Sub
#End Region

#Region "Propriétés"
        Public Overrides ReadOnly Property AllUnits() As IEnumerable(Of IUnit)
            Get
                ' A new list is built on every read, so callers can change the returned list
                ' without touching the shared units; order is kW, MW, GW, hp, the kJ, MJ and GJ
                ' rates, BHP, then the Btu and MMBtu rates.
                Return New List(Of IUnit) From {KiloWatt, MegaWatt, GigaWatt, HorsePower, KiloJoulePerMinute, KiloJoulePerHour, KiloJoulePerDay,
                    KiloJoulePerYear, MegaJoulePerMinute, MegaJoulePerHour, MegaJoulePerDay, MegaJoulePerYear, GigaJoulePerMinute, GigaJoulePerHour, GigaJoulePerDay,
                    GigaJoulePerYear, BoilerHorsepower, BtuPerMinute, BtuPerHour, BtuPerDay, BtuPerYear,
                    MMBtuPerMinute, MMBtuPerHour, MMBtuPerDay, MMBtuPerYear}
            End Get
        End Property

        Public Overrides ReadOnly Property Grouping(ByVal Index As Integer) As IEnumerable(Of IUnit)
            Get
                Dim lstUnites As New List(Of IUnit)

                ' Index 2, the value of DEFAULT_UNITS_LIST_INDEX, gives kW, MW and hp; any other
                ' index, negative ones included, falls to Case Else.
                Select Case Index

                    Case 2
                        lstUnites.Add(KiloWatt)
                        lstUnites.Add(MegaWatt)
                        lstUnites.Add(HorsePower)

                    Case Else
                        ' Returns early with the complete list instead of the empty lstUnites, so
                        ' no index produces an empty result.
                        Return AllUnits

                End Select

                Return lstUnites
            End Get
        End Property
#End Region

#Region "hp"
        Protected Class mHorsePower : Inherits Unit
            Public Sub New()
                MyBase.New("hp", "Horse power")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return Units.enumMeasurementSystem.Imperial
                End Get
            End Property

            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                ' 10 kW gives 10 × 1.34102209 = 13.4102209 hp; ToBaseUnit divides by the same
                ' factor, so 13.4102209 hp returns to 10 kW.
                Return Value * KILOWATT_TO_HORSEPOWER
            End Function

            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value / KILOWATT_TO_HORSEPOWER
            End Function
        End Class
#End Region

#Region "kW"
        Protected Class mKiloWatt : Inherits Unit
            Public Sub New()
                MyBase.New("kW", "KiloWatt")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    ' Metric, like every watt and joule unit below; hp and the Btu units report
                    ' Imperial, and BHP reports None.
                    Return Units.enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                ' Identity conversions, because kilowatt is the base unit; converting a kW value
                ' touches no factor.
                Return Value
            End Function

            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value
            End Function
        End Class
#End Region

#Region "MW"
        Protected Class mMegaWatt : Inherits Unit
            Public Sub New()
                MyBase.New("MW", "MegaWatt")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return Units.enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                ' 2500 kW × 0.001 = 2.5 MW; ToBaseUnit divides, so 2.5 MW becomes 2500 kW.
                Return Value * KILOWATT_TO_MEGAWATT
            End Function

            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value / KILOWATT_TO_MEGAWATT
            End Function
        End Class
#End Region

#Region "GW"
        Protected Class mGigaWatt : Inherits Unit
            Public Sub New()
                MyBase.New("GW", "GigaWatt")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return Units.enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                ' 1 kW × 0.000001 = 0.000001 GW; going back, 3 GW divided by the factor gives
                ' 3,000,000 kW.
                Return Value * KILOWATT_TO_GIGAWATT
            End Function

            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value / KILOWATT_TO_GIGAWATT
            End Function
        End Class
#End Region

#Region "kJ/min"
        Protected Class mKiloJoulePerMinute : Inherits Unit
            Public Sub New()
                MyBase.New("kJ/min", "KiloJoule per minute")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return Units.enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                ' 1 kW × 60 = 60 kJ/min; going back, 120 kJ/min / 60 = 2 kW.
                Return Value * KILOWATT_TO_KILOJOULEPERMINUTE
            End Function

            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value / KILOWATT_TO_KILOJOULEPERMINUTE
            End Function
        End Class
#End Region

#Region "kJ/h"
        Protected Class mKiloJoulePerHour : Inherits Unit
            Public Sub New()
                MyBase.New("kJ/h", "KiloJoule per hour")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return Units.enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                ' The constant is applied twice, once as seconds per minute and once as minutes
                ' per hour: 1 kW × 60 × 60 = 3600 kJ/h.
                Return Value * MINUTES_TO_HOUR * MINUTES_TO_HOUR
            End Function

            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                ' Divides in the same two steps, so 7200 kJ/h gives 7200 / 60 / 60 = 2 kW.
                Return Value / MINUTES_TO_HOUR / MINUTES_TO_HOUR
            End Function
        End Class
#End Region

#Region "kJ/d"
        Protected Class mKiloJoulePerDay : Inherits Unit
            Public Sub New()
                MyBase.New("kJ/d", "KiloJoule per day")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return Units.enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                ' 1 kW × 60 × 60 × 24 = 86400 kJ/d.
                Return Value * MINUTES_TO_HOUR * MINUTES_TO_HOUR * HOURS_TO_DAY
            End Function

            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value / MINUTES_TO_HOUR / MINUTES_TO_HOUR / HOURS_TO_DAY
            End Function
        End Class
#End Region

#Region "kJ/y"
        Protected Class mKiloJoulePerYear : Inherits Unit
            Public Sub New()
                MyBase.New("kJ/y", "KiloJoule per year")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return Units.enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                ' Year length comes from UnitsParameters.HOURS_PER_YEAR rather than a local
                ' constant, so 1 kW is 3600 × HOURS_PER_YEAR kJ/y; the kJ, MJ, GJ, Btu and MMBtu
                ' per-year units all depend on that one parameter.
                Return Value * MINUTES_TO_HOUR * MINUTES_TO_HOUR * UnitsParameters.HOURS_PER_YEAR
            End Function

            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                ' Each Decimal division can round its last digit, so a per-year value converted to
                ' kW and back may not match digit for digit.
                Return Value / MINUTES_TO_HOUR / MINUTES_TO_HOUR / UnitsParameters.HOURS_PER_YEAR
            End Function
        End Class
#End Region

#Region "MJ/min"
        Protected Class mMegaJoulePerMinute : Inherits Unit
            Public Sub New()
                MyBase.New("MJ/min", "MegaJoule per minute")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return Units.enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                ' 1 kW × 0.06 = 0.06 MJ/min, the 60 kJ/min figure expressed in megajoules.
                Return Value * KILOWATT_TO_MEGAJOULEPERMINUTE
            End Function

            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value / KILOWATT_TO_MEGAJOULEPERMINUTE
            End Function
        End Class
#End Region

#Region "MJ/h"
        Protected Class mMegaJoulePerHour : Inherits Unit
            Public Sub New()
                MyBase.New("MJ/h", "MegaJoule per hour")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return Units.enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                ' The hourly rate is built from the per-minute factor: 0.06 × 60 = 3.6 MJ/h per
                ' kW.
                Return Value * KILOWATT_TO_MEGAJOULEPERMINUTE * MINUTES_TO_HOUR
            End Function

            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value / KILOWATT_TO_MEGAJOULEPERMINUTE / MINUTES_TO_HOUR
            End Function
        End Class
#End Region

#Region "MJ/d"
        Protected Class mMegaJoulePerDay : Inherits Unit
            Public Sub New()
                MyBase.New("MJ/d", "MegaJoule per day")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return Units.enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                ' 0.06 × 60 × 24 = 86.4 MJ/d per kW.
                Return Value * KILOWATT_TO_MEGAJOULEPERMINUTE * MINUTES_TO_HOUR * HOURS_TO_DAY
            End Function

            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value / KILOWATT_TO_MEGAJOULEPERMINUTE / MINUTES_TO_HOUR / HOURS_TO_DAY
            End Function
        End Class
#End Region

#Region "MJ/y"
        Protected Class mMegaJoulePerYear : Inherits Unit
            Public Sub New()
                MyBase.New("MJ/y", "MegaJoule per year")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return Units.enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                ' 3.6 × HOURS_PER_YEAR MJ/y per kW, with the year length taken from
                ' UnitsParameters as for kJ/y.
                Return Value * KILOWATT_TO_MEGAJOULEPERMINUTE * MINUTES_TO_HOUR * UnitsParameters.HOURS_PER_YEAR
            End Function

            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value / KILOWATT_TO_MEGAJOULEPERMINUTE / MINUTES_TO_HOUR / UnitsParameters.HOURS_PER_YEAR
            End Function
        End Class
#End Region

#Region "GJ/min"
        Protected Class mGigaJoulePerMinute : Inherits Unit
            Public Sub New()
                MyBase.New("GJ/min", "GigaJoule per minute")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return Units.enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                ' 1 kW × 0.00006 = 0.00006 GJ/min.
                Return Value * KILOWATT_TO_GIGAJOULEPERMINUTE
            End Function

            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value / KILOWATT_TO_GIGAJOULEPERMINUTE
            End Function
        End Class
#End Region

#Region "GJ/h"
        Protected Class mGigaJoulePerHour : Inherits Unit
            Public Sub New()
                MyBase.New("GJ/h", "GigaJoule per hour")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return Units.enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                ' 0.00006 × 60 = 0.0036 GJ/h per kW; going back, 1 GJ/h is 1 / 0.00006 / 60, about
                ' 277.78 kW.
                Return Value * KILOWATT_TO_GIGAJOULEPERMINUTE * MINUTES_TO_HOUR
            End Function

            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value / KILOWATT_TO_GIGAJOULEPERMINUTE / MINUTES_TO_HOUR
            End Function
        End Class
#End Region

#Region "GJ/d"
        Protected Class mGigaJoulePerDay : Inherits Unit
            Public Sub New()
                MyBase.New("GJ/d", "GigaJoule per day")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return Units.enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                ' 0.00006 × 60 × 24 = 0.0864 GJ/d per kW.
                Return Value * KILOWATT_TO_GIGAJOULEPERMINUTE * MINUTES_TO_HOUR * HOURS_TO_DAY
            End Function

            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value / KILOWATT_TO_GIGAJOULEPERMINUTE / MINUTES_TO_HOUR / HOURS_TO_DAY
            End Function
        End Class
#End Region

#Region "GJ/y"
        Protected Class mGigaJoulePerYear : Inherits Unit
            Public Sub New()
                MyBase.New("GJ/y", "GigaJoule per year")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return Units.enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value * KILOWATT_TO_GIGAJOULEPERMINUTE * MINUTES_TO_HOUR * UnitsParameters.HOURS_PER_YEAR
            End Function

            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value / KILOWATT_TO_GIGAJOULEPERMINUTE / MINUTES_TO_HOUR / UnitsParameters.HOURS_PER_YEAR
            End Function
        End Class
#End Region

#Region "hp chaudière"
        ''' <summary>
        ''' Its MeasurementSystem is None, unlike hp, which reports Imperial; symbol and denotation
        ''' are both "BHP".
        ''' </summary>
        Protected Class mBoilerHorsepower : Inherits Unit
            Public Sub New()
                MyBase.New("BHP", "BHP")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return Units.enumMeasurementSystem.None
                End Get
            End Property

            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                ' 10 kW × 0.10192997268174803 ≈ 1.0193 BHP; the long factor keeps all its digits
                ' because it is a Decimal.
                Return Value * KILOWATT_TO_BOILERHORSEPOWER
            End Function

            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value / KILOWATT_TO_BOILERHORSEPOWER
            End Function
        End Class
#End Region

#Region "Btu/min"
        Protected Class mBtuPerMinute : Inherits Unit
            Public Sub New()
                MyBase.New("Btu/min", "Btu per minute")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return Units.enumMeasurementSystem.Imperial
                End Get
            End Property

            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                ' 1 kW × 56.869027219 = 56.869027219 Btu/min.
                Return Value * KILOWATT_TO_BTUPERMINUTE
            End Function

            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value / KILOWATT_TO_BTUPERMINUTE
            End Function
        End Class
#End Region

#Region "Btu/h"
        Protected Class mBtuPerHour : Inherits Unit
            Public Sub New()
                MyBase.New("Btu/h", "Btu per hour")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return Units.enumMeasurementSystem.Imperial
                End Get
            End Property

            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                ' The per-hour rate is the per-minute factor times 60: 1 kW gives 3412.14163314
                ' Btu/h.
                Return Value * KILOWATT_TO_BTUPERMINUTE * MINUTES_TO_HOUR
            End Function

            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value / KILOWATT_TO_BTUPERMINUTE / MINUTES_TO_HOUR
            End Function
        End Class
#End Region

#Region "Btu/d"
        Protected Class mBtuPerDay : Inherits Unit
            Public Sub New()
                MyBase.New("Btu/d", "Btu per day")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return Units.enumMeasurementSystem.Imperial
                End Get
            End Property

            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                ' 56.869027219 × 60 × 24 = 81891.39919536 Btu/d per kW.
                Return Value * KILOWATT_TO_BTUPERMINUTE * MINUTES_TO_HOUR * HOURS_TO_DAY
            End Function

            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value / KILOWATT_TO_BTUPERMINUTE / MINUTES_TO_HOUR / HOURS_TO_DAY
            End Function
        End Class
#End Region

#Region "Btu/y"
        Protected Class mBtuPerYear : Inherits Unit
            Public Sub New()
                MyBase.New("Btu/y", "Btu per year")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return Units.enumMeasurementSystem.Imperial
                End Get
            End Property

            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                ' A large enough kW value makes this Decimal product overflow and raise
                ' OverflowException, as with any FromBaseUnit multiply.
                Return Value * KILOWATT_TO_BTUPERMINUTE * MINUTES_TO_HOUR * UnitsParameters.HOURS_PER_YEAR
            End Function

            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value / KILOWATT_TO_BTUPERMINUTE / MINUTES_TO_HOUR / UnitsParameters.HOURS_PER_YEAR
            End Function
        End Class
#End Region

#Region "MBtu/min"
        Protected Class mMMBtuPerMinute : Inherits Unit
            Public Sub New()
                MyBase.New("MMBtu/min", "MMBtu per minute")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return Units.enumMeasurementSystem.Imperial
                End Get
            End Property

            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                ' 1 kW × 0.000056869027219 MMBtu/min; digits beyond Decimal's scale are rounded,
                ' not raised.
                Return Value * KILOWATT_TO_MBTUPERMINUTE
            End Function

            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value / KILOWATT_TO_MBTUPERMINUTE
            End Function
        End Class
#End Region

#Region "MBtu/h"
        Protected Class mMMBtuPerHour : Inherits Unit
            Public Sub New()
                MyBase.New("MMBtu/h", "MMBtu per hour")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return Units.enumMeasurementSystem.Imperial
                End Get
            End Property

            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                ' 0.000056869027219 × 60 = 0.00341214163314 MMBtu/h per kW, one millionth of the
                ' Btu/h figure.
                Return Value * KILOWATT_TO_MBTUPERMINUTE * MINUTES_TO_HOUR
            End Function

            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value / KILOWATT_TO_MBTUPERMINUTE / MINUTES_TO_HOUR
            End Function
        End Class
#End Region

#Region "MBtu/d"
        Protected Class mMMBtuPerDay : Inherits Unit
            Public Sub New()
                MyBase.New("MMBtu/d", "MMBtu per day")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return Units.enumMeasurementSystem.Imperial
                End Get
            End Property

            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                ' 0.000056869027219 × 60 × 24 = 0.08189139919536 MMBtu/d per kW.
                Return Value * KILOWATT_TO_MBTUPERMINUTE * MINUTES_TO_HOUR * HOURS_TO_DAY
            End Function

            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value / KILOWATT_TO_MBTUPERMINUTE / MINUTES_TO_HOUR / HOURS_TO_DAY
            End Function
        End Class
#End Region

#Region "MBtu/y"
        Protected Class mMMBtuPerYear : Inherits Unit
            Public Sub New()
                MyBase.New("MMBtu/y", "MMBtu per year")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return Units.enumMeasurementSystem.Imperial
                End Get
            End Property

            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                ' Follows the Btu/y pattern, one millionth of it through the MMBtu factor.
                Return Value * KILOWATT_TO_MBTUPERMINUTE * MINUTES_TO_HOUR * UnitsParameters.HOURS_PER_YEAR
            End Function

            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                ' Reverses the chain in order; since each division rounds on its own in Decimal,
                ' the kW result can differ in its last digit from one division by the combined
                ' factor.
                Return Value / KILOWATT_TO_MBTUPERMINUTE / MINUTES_TO_HOUR / UnitsParameters.HOURS_PER_YEAR
            End Function
        End Class
#End Region

    End Class
#End Region

End Class

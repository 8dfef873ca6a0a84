''' <summary>
''' Holds a fouling coefficient as a decimal with a unit on AMeasure. The base unit is hour·square
''' metre·degree Celsius per kilojoule, and there are seven other units. Each nested unit scales a
''' reading out of the base with FromBaseUnit and back with ToBaseUnit. Most use one constant; the
''' hour-per-calorie unit uses a constant together with the seconds-per-hour factor. The shared
''' Convert functions build a temporary instance in the source unit and read it in the target unit.
''' Null and the Double overload use Decimal.MaxValue as a not-a-value marker, which the Double
''' overload returns as NaN.
''' </summary>
Public Class FoulingCoefficient
    Inherits AMeasure

#Region "Constants variables"
    Public Const Denotation As String = "FoulingCoefficient"
#End Region

    ''' <summary>
    ''' Without a unit, the amount is stored in (h·m²·°C)/kJ.
    ''' </summary>
    Public Sub New(value As Decimal)
        Me.New(value, Unit.BaseUnit)
    End Sub

    ''' <summary>
    ''' Accepts any AMeasure.Unit, not only the units nested in this class.
    ''' </summary>
    Public Sub New(value As Decimal, Unit As AMeasure.Unit)
        MyBase.New(value, Unit)
    End Sub

    ''' <summary>
    ''' Reads the source in its own current unit and keeps that unit, so a Clone shows the same
    ''' number as its source.
    ''' </summary>
    Public Sub New(value As FoulingCoefficient)
        MyBase.New(value.Value(value.mobjCurrentUnit), value.mobjCurrentUnit)
    End Sub

    Public Sub New()
        Me.New(0D)
    End Sub
    Public Overrides Function Clone() As Object
        Return New FoulingCoefficient(Me)
    End Function


    Public Overrides ReadOnly Property GetBaseUnit As AMeasure.Unit
        Get
            Return Unit.BaseUnit
        End Get
    End Property

    ''' <summary>
    ''' Builds a new marker instance holding Decimal.MaxValue on every read, so a change to one
    ''' returned instance never reaches the next.
    ''' </summary>
    Public Shared ReadOnly Property Null As FoulingCoefficient
        Get
            Return New FoulingCoefficient(Decimal.MaxValue, Unit.BaseUnit)
        End Get
    End Property

    Public Shared Function Convert(value As Decimal, From As Unit, [To] As Unit) As Decimal
        ' A missing unit gives the same Decimal.MaxValue marker as Null instead of an exception.
        If From Is Nothing Or [To] Is Nothing Then Return Decimal.MaxValue
        If From.Equals([To]) Then Return value
        Return New FoulingCoefficient(value, From).Value([To])
    End Function
    Public Shared Function Convert(value As Double, From As Unit, [To] As Unit) As Double
        If From Is Nothing Or [To] Is Nothing Then Return CDbl(Decimal.MaxValue)
        If From.Equals([To]) Then Return value
        ' NaN travels as Decimal.MaxValue and the check below turns it back into NaN. An infinity
        ' or a value beyond the Decimal range makes New Decimal throw OverflowException.
        Dim mdecVar = If(Double.IsNaN(value), Decimal.MaxValue, New Decimal(value))
        Dim mobjResult = New FoulingCoefficient(mdecVar, From)
        If mobjResult.Value = Decimal.MaxValue Then Return Double.NaN
        Return Decimal.ToDouble(mobjResult.Value([To]))
    End Function

    ''' <summary>
    ''' The Private constructor lets only code inside Unit, such as the nested classes below, create
    ''' units.
    ''' </summary>
    Public MustInherit Class Unit
        Inherits AMeasure.Unit

        Public Shared SecondSquareMetreCelsiusPerKiloJoule As Unit = New mSecondSquareMetreCelsiusPerKiloJoule
        Public Shared HourSquareMetreCelsiusPerKiloJoule As Unit = New mHourSquareMetreCelsiusPerKiloJoule
        Public Shared SquareMetreCelsiusPerWatt As Unit = New mSquareMetreCelsiusPerWatt
        Public Shared SquareMetreCelsiusPerKiloWatt As Unit = New mSquareMetreCelsiusPerKiloWatt
        Public Shared HourSquareFeetFahrenheitPerBtu As Unit = New mHourSquareFeetFahrenheitPerBtu
        Public Shared HourSquareMetreCelsiusPerKiloCal As Unit = New mHourSquareMetreCelsiusPerKiloCal
        Public Shared SecondSquareMetreCelsiusPerCal As Unit = New mSecondSquareMetreCelsiusPerCal
        Public Shared HourSquareMetreCelsiusPerCal As Unit = New mHourSquareMetreCelsiusPerCal


        ''' <summary>
        ''' This is the same instance as HourSquareMetreCelsiusPerKiloJoule. Shared fields
        ''' initialise in declaration order, so this must stay below the unit fields or it would be
        ''' Nothing.
        ''' </summary>
        Public Shared BaseUnit As Unit = HourSquareMetreCelsiusPerKiloJoule
        Protected Const SECONDS_TO_HOUR As Decimal = 3600D
        ''' <summary>
        ''' An hour has 3600 s, so one watt is 3.6 kJ per hour and one kilowatt is 3600 kJ per hour.
        ''' These factors scale the base into per-watt and per-kilowatt readings.
        ''' </summary>
        Protected Const WATT_TO_KILOJOULEHOUR As Decimal = 3.6D
        Protected Const KILOWATT_TO_KILOJOULEHOUR As Decimal = 3600D
        Protected Const BTUFEET_TO_KILOJOULEMETRE As Decimal = 20.44D
        Protected Const KCAL_TO_KILOJOULE As Decimal = 4.18D
        ''' <summary>
        ''' Factor from the base to (s·m²·°C)/cal. The hour-based per-calorie unit divides it by
        ''' SECONDS_TO_HOUR.
        ''' </summary>
        Protected Const CAL_SEC_METRE_TO_KILOJOULE As Decimal = 15.062383D
        Protected Const CAL_SEC_CENTIMETRE_TO_KILOJOULE As Decimal = 150623.830000D

        Private Sub New(Symbo As String, Denotation As String)
            MyBase.New(Symbo, Denotation)
        End Sub
        ''' <summary>
        ''' Builds a new list of all eight units on each read, in the order the shared fields are
        ''' declared.
        ''' </summary>
        Public Overrides ReadOnly Property AllUnits As IEnumerable(Of IUnit)
            Get
                Return New List(Of IUnit) From {
                    SecondSquareMetreCelsiusPerKiloJoule,
                    HourSquareMetreCelsiusPerKiloJoule,
                    SquareMetreCelsiusPerWatt,
                    SquareMetreCelsiusPerKiloWatt,
                    HourSquareFeetFahrenheitPerBtu,
                    HourSquareMetreCelsiusPerKiloCal,
                    SecondSquareMetreCelsiusPerCal,
                    HourSquareMetreCelsiusPerCal
                        }
            End Get
        End Property

        ''' <summary>
        ''' The index is ignored and the full list is always returned.
        ''' </summary>
        Public Overrides ReadOnly Property Grouping(Index As Integer) As IEnumerable(Of IUnit)
            Get
                Return AllUnits
            End Get
        End Property

#Region "Protected classes"
        Protected Class mSecondSquareMetreCelsiusPerKiloJoule : Inherits Unit
            Public Sub New()
                MyBase.New("(s·m²·°C)/kJ", "SecondSquareMetreCelsiusPerKiloJoule")
            End Sub
            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property
            ''' <summary>
            ''' 1 (h·m²·°C)/kJ reads 3600 (s·m²·°C)/kJ, because the reading counts seconds instead
            ''' of hours.
            ''' </summary>
            Public Overrides Function FromBaseUnit(value As Decimal) As Decimal
                Return value * SECONDS_TO_HOUR
            End Function

            Public Overrides Function ToBaseUnit(value As Decimal) As Decimal
                Return value / SECONDS_TO_HOUR
            End Function
        End Class
        Protected Class mHourSquareMetreCelsiusPerKiloJoule : Inherits Unit
            Public Sub New()
                MyBase.New("(h·m²·°C)/kJ", "HourSquareMetreCelsiusPerKiloJoule")
            End Sub
            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property
            ''' <summary>
            ''' Identity both ways, since this is the base unit.
            ''' </summary>
            Public Overrides Function FromBaseUnit(value As Decimal) As Decimal
                Return value
            End Function

            Public Overrides Function ToBaseUnit(value As Decimal) As Decimal
                Return value
            End Function
        End Class
        Protected Class mSquareMetreCelsiusPerWatt : Inherits Unit
            Public Sub New()
                MyBase.New("(m²·°C)/W", "SquareMetreCelsiusPerWatt")
            End Sub
            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property
            ''' <summary>
            ''' Example: 0.001 in the base unit reads 0.0036 (m²·°C)/W.
            ''' </summary>
            Public Overrides Function FromBaseUnit(value As Decimal) As Decimal
                Return value * WATT_TO_KILOJOULEHOUR
            End Function

            Public Overrides Function ToBaseUnit(value As Decimal) As Decimal
                Return value / WATT_TO_KILOJOULEHOUR
            End Function
        End Class
        Protected Class mSquareMetreCelsiusPerKiloWatt : Inherits Unit
            Public Sub New()
                MyBase.New("(m²·°C)/kW", "SquareMetreCelsiusPerKiloWatt")
            End Sub
            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property
            ''' <summary>
            ''' Example: 0.001 in the base unit reads 3.6 (m²·°C)/kW.
            ''' </summary>
            Public Overrides Function FromBaseUnit(value As Decimal) As Decimal
                Return value * KILOWATT_TO_KILOJOULEHOUR
            End Function

            Public Overrides Function ToBaseUnit(value As Decimal) As Decimal
                Return value / KILOWATT_TO_KILOJOULEHOUR
            End Function
        End Class

        Protected Class mHourSquareFeetFahrenheitPerBtu : Inherits Unit
            Public Sub New()
                MyBase.New("(h·ft²·°F)/Btu", "HourSquareFeetFahrenheitPerBtu")
                ' Runs after the base constructor has set the bonus, and raises the precision
                ' bonus by one for this unit only.
                mintDecimalPrecisionBonus += 1
            End Sub
            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property

            Public Overrides Function FromBaseUnit(value As Decimal) As Decimal
                ' Example: 0.001 in the base unit reads 0.02044 (h·ft²·°F)/Btu.
                Return value * BTUFEET_TO_KILOJOULEMETRE
            End Function

            Public Overrides Function ToBaseUnit(value As Decimal) As Decimal
                Return value / BTUFEET_TO_KILOJOULEMETRE
            End Function
        End Class

        Protected Class mHourSquareMetreCelsiusPerKiloCal : Inherits Unit
            Public Sub New()
                MyBase.New("(h·m²·°C)/kcal", "HourSquareMetreCelsiusPerKiloCal")
            End Sub
            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property


            Public Overrides Function FromBaseUnit(value As Decimal) As Decimal
                ' Example: 0.001 in the base unit reads 0.00418 (h·m²·°C)/kcal.
                Return value * KCAL_TO_KILOJOULE
            End Function

            Public Overrides Function ToBaseUnit(value As Decimal) As Decimal
                Return value / KCAL_TO_KILOJOULE
            End Function
        End Class
        Protected Class mSecondSquareMetreCelsiusPerCal : Inherits Unit

            Public Sub New()
                MyBase.New("(s·m²·°C)/cal", "SecondSquareMetreCelsiusPerCal")
            End Sub
            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property
            Public Overrides Function FromBaseUnit(value As Decimal) As Decimal
                ' Example: 0.001 in the base unit reads 0.015062383 (s·m²·°C)/cal.
                Return value * CAL_SEC_METRE_TO_KILOJOULE
            End Function

            Public Overrides Function ToBaseUnit(value As Decimal) As Decimal
                Return value / CAL_SEC_METRE_TO_KILOJOULE
            End Function
        End Class
        Protected Class mHourSquareMetreCelsiusPerCal : Inherits Unit
            Public Sub New()
                MyBase.New("(h·m²·°C)/cal", "HourSquareMetreCelsiusPerCal")
            End Sub
            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property


            Public Overrides Function FromBaseUnit(value As Decimal) As Decimal
                ' One hour is 3600 s, so 0.001 in the base unit reads as 0.0000041839953 (h·m²·°C)/cal.
                Return value * CAL_SEC_METRE_TO_KILOJOULE / SECONDS_TO_HOUR
            End Function

            ''' <summary>
            ''' Reverses FromBaseUnit by dividing first and then multiplying by 3600.
            ''' 0.0000041839953 comes back to about 0.001, with Decimal rounding in the last digits.
            ''' </summary>
            Public Overrides Function ToBaseUnit(value As Decimal) As Decimal
                Return value / CAL_SEC_METRE_TO_KILOJOULE * SECONDS_TO_HOUR
            End Function
        End Class
#End Region
    End Class

End Class

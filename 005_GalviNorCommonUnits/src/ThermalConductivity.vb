''' <summary>
'''     Une mesure de conductivité thermique
''' </summary>
Public Class ThermalConductivity
    Inherits AMeasure
    Public Const Denotation As String = "ThermalConductivity"

    Public Overrides ReadOnly Property GetBaseUnit As AMeasure.Unit
        Get
            ' BaseUnit is a shared field copied from WattPerMetreCelsius. Shared fields initialize
            ' in declaration order, so it must stay declared after that unit or it would be
            ' Nothing.
            Return Unit.BaseUnit
        End Get
    End Property

#Region " Constructors "

    Public Sub New(ByVal value As Decimal)
        ' Values without a unit are taken in W/(m·°C), the base unit.
        Me.New(value, Unit.BaseUnit)
    End Sub

    Public Sub New(ByVal value As Decimal, ByVal unit As Unit)
        MyBase.New(value, unit)
    End Sub

    Public Sub New(ByVal copie As ThermalConductivity)
        ' The copy keeps the source's current unit rather than converting to the base unit.
        MyClass.New(copie.Value, copie.mobjCurrentUnit)
    End Sub

    Public Sub New()
        MyClass.New(Decimal.Zero)
    End Sub

#End Region

    Public Overrides Function Clone() As Object
        Return New ThermalConductivity(Me)
    End Function

    Public Overloads Shared Function Null() As ThermalConductivity
        ' Decimal.MaxValue acts as the empty-value marker, which the Double Convert turns into
        ' Double.NaN.
        Return New ThermalConductivity(Decimal.MaxValue)
    End Function

    Public Overloads Shared Function Convert(ByVal value As Decimal _
    , ByVal From As Unit _
    , ByVal [To] As Unit) As Decimal

        ' If either unit is null, the marker is returned, and equal units return the value
        ' unchanged. Otherwise the value is wrapped in From and read back through the default
        ' indexer with To.
        If From Is Nothing Or [To] Is Nothing Then Return Decimal.MaxValue

        If From.Equals([To]) Then Return value

        Return (New ThermalConductivity(value, From))([To])
    End Function


    Public Overloads Shared Function Convert(ByVal value As Double _
    , ByVal From As Unit _
    , ByVal [To] As Unit) As Double
        If From Is Nothing Or [To] Is Nothing Then Return CDbl(Decimal.MaxValue)
        If From.Equals([To]) Then Return value
        Dim decVal As Decimal
        ' NaN cannot become a Decimal, so it is replaced by the marker and later returned as
        ' Double.NaN. Infinities or values beyond the Decimal range make CDec throw
        ' OverflowException. NaN with equal units is returned as-is by the earlier check.
        If Double.IsNaN(value) Then decVal = Decimal.MaxValue Else decVal = CDec(value)
        Dim valeur As New ThermalConductivity(decVal, From)
        If valeur.Value = Decimal.MaxValue Then Return Double.NaN Else Return valeur([To])
    End Function


    MustInherit Class Unit
        Inherits AMeasure.Unit

#Region " Units "

        ''' <summary>Value of a Watt / Meter Celcius</summary>
        Public Shared WattPerMetreCelsius As Unit = New mWattPerMetreCelsius
        ''' <summary>Value of a Watt / Meter Kelvin</summary>
        Public Shared WattPerMetreKelvin As Unit = New mWattPerMetreKelvin
        ''' <summary>Value of a BTU / Hour Foot Deg Fahrenheit</summary>
        Public Shared BtuPerHourFootFahrenheit As Unit = New mBtuPerHourFeetFahrenheit()
        ''' <summary>Value of a base Unit</summary>
        ''' <remarks>Must be the name of one unit in this class</remarks>
        Public Shared BaseUnit As Unit = WattPerMetreCelsius
#End Region

        ''' <summary>
        ''' Get every units of this class
        ''' </summary>
        Public Overrides ReadOnly Property AllUnits() As IEnumerable(Of IUnit)
            Get
                ' A new list is built on each read, so a caller that changes it does not alter
                ' what later reads return.
                Return New List(Of IUnit) From {
                    WattPerMetreCelsius,
                    WattPerMetreKelvin,
                    BtuPerHourFootFahrenheit
                }
            End Get
        End Property

        Default Public Overrides ReadOnly Property Grouping(Index As Integer) As IEnumerable(Of IUnit)
            Get
                ' Every index, including zero and negative ones, returns the full list; this
                ' measure has no subsets.
                Return AllUnits
            End Get
        End Property


        ''' <summary>
        '''     Get the symbol of this unit.
        ''' </summary>
        ''' <param name="symbol">The symbol of the unit</param>
        ''' <param name="denotation">The denotation of the unit</param>
        Private Sub New(ByVal symbol As String _
                        , ByVal denotation As String)
            MyBase.New(symbol, denotation)
        End Sub
        ''' <summary>
        ''' Used by units whose symbol is given as an integer index rather than as a string.
        ''' </summary>
        Private Sub New(ByVal symbolIndex As Integer, Denotation As String)
            MyBase.New(symbolIndex, Denotation)
        End Sub

        ''' <summary>
        ''' Equal to 1.731 W/(m·°C) per BTU/(h·ft·°F). FromBaseUnit divides by it and ToBaseUnit
        ''' multiplies, so 1.731 W/(m·°C) gives 1 BTU/(h·ft·°F) and 10 BTU/(h·ft·°F) gives 17.31
        ''' W/(m·°C).
        ''' </summary>
        Private Const WattPerMetreCelsiusToBTUPerHourFeetFahrenheit As Decimal = 1731D / 1000D
        ''' <summary>
        ''' Equal to 1 because a step of one degree Celsius equals one kelvin, so both units carry
        ''' the same number.
        ''' </summary>
        Private Const WattPerMetreCelsiusToWattPerMetreKelvin As Decimal = 1

        ''' <summary>
        ''' Not a SI unit
        ''' </summary>
        Private Class mWattPerMetreCelsius
            Inherits Unit
            Public Sub New()
                MyBase.New("W/(m·°C)", "WattPerMetreCelsius")
            End Sub
            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            ''' <summary>
            ''' Identity in both directions, since this is the unit BaseUnit points to.
            ''' </summary>
            Public Overrides Function FromBaseUnit(ByVal value As Decimal) As Decimal
                Return value
            End Function

            Public Overrides Function ToBaseUnit(ByVal value As Decimal) As Decimal
                Return value
            End Function

        End Class

        ''' <summary>
        ''' Not a SI unit
        ''' </summary>
        Private Class mWattPerMetreKelvin
            Inherits Unit
            Public Sub New()
                MyBase.New("W/(m·K)", "WattPerMetreKelvin")
            End Sub
            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overrides Function FromBaseUnit(ByVal value As Decimal) As Decimal
                ' Multiplying and dividing by 1 keeps the same value, but the shape matches the
                ' other units if the factor ever changes.
                Return value * WattPerMetreCelsiusToWattPerMetreKelvin
            End Function

            Public Overrides Function ToBaseUnit(ByVal value As Decimal) As Decimal
                Return value / WattPerMetreCelsiusToWattPerMetreKelvin
            End Function

        End Class

        ''' <summary>
        ''' Not a metrique unit
        ''' </summary>
        Private Class mBtuPerHourFeetFahrenheit
            Inherits Unit
            ''' <summary>
            ''' Passed to the integer-index constructor in place of a literal symbol string.
            ''' </summary>
            Private Shared STR_BTUPERHOURFOOTFAHRENHEIT As Integer = 155
            Public Sub New()
                MyBase.New(STR_BTUPERHOURFOOTFAHRENHEIT, "BtuPerHourFootFahrenheit")
            End Sub
            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property


            Public Overrides Function FromBaseUnit(ByVal valeur As Decimal) As Decimal
                ' Base value divided by 1.731; for example, 3.462 W/(m·°C) gives 2 BTU/(h·ft·°F).
                Return valeur / WattPerMetreCelsiusToBTUPerHourFeetFahrenheit
            End Function

            Public Overrides Function ToBaseUnit(ByVal valeur As Decimal) As Decimal
                Return valeur * WattPerMetreCelsiusToBTUPerHourFeetFahrenheit
            End Function

        End Class

    End Class

End Class

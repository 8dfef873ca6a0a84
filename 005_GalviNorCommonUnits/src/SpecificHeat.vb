''' <summary>
''' Holds a specific heat as a Decimal with a unit and converts it through the base unit kJ/(kg °C).
''' Factory functions create typical values for air, oil, water and solids in the base unit. Null
''' returns the Decimal.MaxValue marker, which the Double Convert overload turns into NaN. Each
''' nested unit scales values to and from the base with one private constant of the outer class:
''' JouleToKiloJoule for the joule unit and KiloToPounds for the Btu unit. The unit instances are
''' shared fields created on first use of the nested Unit class.
''' </summary>
Public Class SpecificHeat : Inherits AMeasure
    Public Const Denotation As String = "Specific heat"
    Public Const DEFAULT_UNITS_LIST_INDEX As Integer = 0

    Public Overrides ReadOnly Property GetBaseUnit() As AMeasure.Unit
        Get
            Return SpecificHeat.Unit.BaseUnit
        End Get
    End Property

#Region "Constructors"

    Sub New(ByVal Value As Decimal)
        ' A bare number is read as kJ/(kg °C).
        Me.New(Value, SpecificHeat.Unit.BaseUnit)
    End Sub

    Sub New(ByVal Value As Decimal, ByVal Unit As SpecificHeat.Unit)
        MyBase.New(Value, Unit)
    End Sub

    Sub New(ByVal Copie As SpecificHeat)
        ' Copies both the number and the current unit of the source.
        Me.New(Copie.Value, Copie.mobjCurrentUnit)
    End Sub

    Sub New()
        ' Defaults to zero kJ/(kg °C).
        Me.New(0D)
    End Sub

    Sub New(ByVal Base As SpecificHeat, ByVal Proposed As SpecificHeat)
        MyBase.New(Base, Proposed)
    End Sub

    Public Shared Function GenerateAirCP() As SpecificHeat
        ' Each call builds a new instance holding 1.01 kJ/(kg °C).
        Return New SpecificHeat(SPECIFICHEAT_AIR, SpecificHeat.Unit.KiloJoulePerKilogramCelsius)
    End Function

    Public Shared Function GenerateOilCP() As SpecificHeat
        Return New SpecificHeat(SPECIFICHEAT_OIL, SpecificHeat.Unit.KiloJoulePerKilogramCelsius)
    End Function

    Public Shared Function GenerateWaterCP() As SpecificHeat
        ' 4.18 kJ/(kg °C); read in Btu/(lb °F) this is 4.18 × 0.238846 = 0.99837628.
        Return New SpecificHeat(SPECIFICHEAT_WATER, SpecificHeat.Unit.KiloJoulePerKilogramCelsius)
    End Function

    Public Shared Function GenerateSolidCP() As SpecificHeat
        Return New SpecificHeat(SPECIFICHEAT_SOLID, SpecificHeat.Unit.KiloJoulePerKilogramCelsius)
    End Function

    Public Overrides Function Clone() As Object
        Return New SpecificHeat(Me)
    End Function
#End Region

    Public Shared Function Null() As SpecificHeat
        ' Decimal.MaxValue in the base unit serves as the null marker.
        Return New SpecificHeat(Decimal.MaxValue)
    End Function
#Region "Conversion"

    Public Overloads Shared Function Convert(ByVal value As Decimal, ByVal From As SpecificHeat.Unit, ByVal [To] As SpecificHeat.Unit) As Decimal
        ' Either unit missing gives Decimal.MaxValue.
        If From Is Nothing Or [To] Is Nothing Then
            Return Decimal.MaxValue
        ElseIf From.Equals([To]) Then
            Return value
        Else
            ' Builds a measure in the source unit and reads it in the target; 4.18 kJ/(kg °C) read
            ' as JoulePerKilogramCelsius is 4.18 × 1000 = 4180.
            Return (New SpecificHeat(value, From))([To])
        End If
    End Function
    Public Overloads Shared Function Convert(ByVal value As Double, ByVal From As SpecificHeat.Unit, ByVal [To] As SpecificHeat.Unit) As Double
        If From Is Nothing Or [To] Is Nothing Then
            ' A missing unit here gives Decimal.MaxValue widened to Double, unlike the NaN
            ' returned for a NaN input.
            Return Decimal.MaxValue
        ElseIf From.Equals([To]) Then
            Return value
        Else
            Dim decimalValue As Decimal
            ' NaN becomes the Decimal.MaxValue marker and is returned as NaN below; CDec throws
            ' OverflowException for infinities and out-of-range values.
            If Double.IsNaN(value) Then
                decimalValue = Decimal.MaxValue
            Else
                decimalValue = CDec(value)
            End If
            Dim d As New SpecificHeat(decimalValue, From)
            If d.Value = Decimal.MaxValue Then
                Return Double.NaN
            Else
                Return CDbl(d([To]))
            End If
        End If
    End Function
#End Region


    ''' <summary>
    ''' These constants are in kJ/(kg °C) and feed the Generate functions; being Const, they can be
    ''' used above their declaration.
    ''' </summary>
    Protected Const SPECIFICHEAT_AIR As Decimal = 1.01D
    Protected Const SPECIFICHEAT_OIL As Decimal = 2.07D
    Protected Const SPECIFICHEAT_WATER As Decimal = 4.18D
    Protected Const SPECIFICHEAT_SOLID As Decimal = 0.85D
    Private Const KiloToPounds As Decimal = 0.238846D
    Private Const JouleToKiloJoule As Decimal = 1000D

#Region "Unit"
    Public MustInherit Class Unit : Inherits AMeasure.Unit
        Public Const DEFAULT_UNITS_LIST_INDEX As Integer = 0
        Public Shared JoulePerKilogramCelsius As SpecificHeat.Unit = New mJoulePerKilogramCelsius()
        Public Shared KiloJoulePerKilogramCelsius As SpecificHeat.Unit = New mKiloJoulePerKilogramCelsius()
        Public Shared BTUPerPoundsFahrenheit As SpecificHeat.Unit = New mBTUPerPoundsFahrenheit()

        ''' <summary>
        ''' Must follow the unit fields, because shared initializers run in text order and an
        ''' earlier BaseUnit would be Nothing.
        ''' </summary>
        Public Shared BaseUnit As SpecificHeat.Unit = KiloJoulePerKilogramCelsius

        Public Overrides ReadOnly Property AllUnits() As System.Collections.Generic.IEnumerable(Of Units.IUnit)
            Get
                ' Lists only the kJ and Btu units; JoulePerKilogramCelsius can be reached only
                ' through its shared field, not through AllUnits or Grouping.
                Return New System.Collections.Generic.List(Of Units.IUnit) From {Unit.KiloJoulePerKilogramCelsius, Unit.BTUPerPoundsFahrenheit}
            End Get
        End Property

        Default Public Overrides ReadOnly Property Grouping(ByVal Index As System.Int32) As System.Collections.Generic.IEnumerable(Of Units.IUnit)
            Get
                Dim lstResultat As New System.Collections.Generic.List(Of Units.IUnit)
                ' The single Case Else makes every index, including 0 and negatives, return
                ' AllUnits.
                Select Case Index
                    Case Else
                        lstResultat = AllUnits
                End Select
                Return lstResultat
            End Get
        End Property
        Private Sub New(ByVal Symbol As System.String, ByVal Denotation As System.String)
            MyBase.New(Symbol, Denotation)
        End Sub
        Protected Class mKiloJoulePerKilogramCelsius
            Inherits Unit
            Sub New()
                MyBase.New("kJ/(kg °C)", "KiloJoule per kilogram celsius")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overrides Function FromBaseUnit(ByVal Value As System.Decimal) As System.Decimal
                ' Identity in both directions, because this unit is the base unit.
                Return Value
            End Function

            Public Overrides Function ToBaseUnit(ByVal Value As System.Decimal) As System.Decimal
                Return Value
            End Function
        End Class
        Protected Class mJoulePerKilogramCelsius
            Inherits Unit
            Sub New()
                MyBase.New("J/(kg °C)", "Joule per kilogram celsius")
            End Sub
            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overrides Function FromBaseUnit(ByVal Value As System.Decimal) As System.Decimal
                ' Multiplies out of the base, so 2 kJ/(kg °C) is 2000 J/(kg °C); ToBaseUnit
                ' divides by 1000 to come back.
                Return Value * SpecificHeat.JouleToKiloJoule
            End Function

            Public Overrides Function ToBaseUnit(ByVal Value As System.Decimal) As System.Decimal
                Return Value / SpecificHeat.JouleToKiloJoule
            End Function
        End Class
        Protected Class mBTUPerPoundsFahrenheit
            Inherits Unit
            Sub New()
                MyBase.New("Btu/(lb °F)", "BTU per pound fahrenheit")
            End Sub
            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property

            Public Overrides Function FromBaseUnit(ByVal Value As System.Decimal) As System.Decimal
                ' Multiplies out of the base by KiloToPounds; ToBaseUnit divides by it, so 1
                ' Btu/(lb °F) becomes about 4.1868 kJ/(kg °C).
                Return Value * SpecificHeat.KiloToPounds
            End Function

            Public Overrides Function ToBaseUnit(ByVal Value As System.Decimal) As System.Decimal
                Return Value / SpecificHeat.KiloToPounds
            End Function
        End Class
    End Class
#End Region

End Class

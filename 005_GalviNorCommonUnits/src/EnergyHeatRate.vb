''' <summary>
''' Holds an energy heat rate as a decimal amount with a unit, built on AMeasure. Kilojoules per
''' kilowatt-hour is the base unit, and BTU per kilowatt-hour is the only other unit. Each nested
''' unit defines ToBaseUnit and FromBaseUnit against the base unit. The shared Convert functions
''' build a temporary measure in the source unit and read it back in the target unit. They use
''' Decimal.MaxValue as a not-a-value marker, which the Double overload maps to and from NaN.
''' </summary>
Public Class EnergyHeatRate
    Inherits AMeasure

#Region "Constants variables"
    Public Const Denotation As String = "Energy heat rate"
#End Region
#Region "Constructors"
    ''' <summary>
    ''' Without a unit, the amount is stored in kJ/kWh.
    ''' </summary>
    Public Sub New(value As Decimal)
        MyClass.New(value, Unit.BaseUnit)
    End Sub
    Public Sub New(value As Decimal, unit As Unit)
        MyBase.New(value, unit)
    End Sub
    ''' <summary>
    ''' Passes the source's Value and current unit on, so a Clone shows the same unit as its source.
    ''' </summary>
    Public Sub New(copie As EnergyHeatRate)
        MyClass.New(copie.Value, copie.mobjCurrentUnit)
    End Sub
    Public Sub New()
        Me.New(0D)
    End Sub
    Public Sub New(base As EnergyHeatRate, proposed As EnergyHeatRate)
        MyBase.New(base, proposed)
    End Sub
#End Region
#Region "Overide Property"
    Public Overrides ReadOnly Property GetBaseUnit As AMeasure.Unit
        Get
            Return Unit.BaseUnit
        End Get
    End Property

#End Region
    Public Overrides Function Clone() As Object
        Return New EnergyHeatRate(Me)
    End Function
    Public Shared Function Convert(value As Decimal, From As Unit, [To] As Unit) As Decimal
        ' A missing unit on either side gives Decimal.MaxValue, the marker the Double overload
        ' turns into NaN, instead of throwing.
        If From Is Nothing Or [To] Is Nothing Then Return Decimal.MaxValue
        ' Equal units skip the trip through the base unit, so no Decimal rounding is added.
        If From.Equals([To]) Then Return value
        Return New EnergyHeatRate(value, From).Value([To])
    End Function
    Public Shared Function Convert(value As Double, From As Unit, [To] As Unit) As Double
        If From Is Nothing Or [To] Is Nothing Then Return CDbl(Decimal.MaxValue)
        If From.Equals([To]) Then Return value
        ' NaN cannot become a Decimal, so it travels as Decimal.MaxValue. An infinity or a value
        ' beyond the Decimal range makes New Decimal throw OverflowException.
        Dim mdecVar = If(Double.IsNaN(value), Decimal.MaxValue, New Decimal(value))
        Dim mobjResult = New EnergyHeatRate(mdecVar, From)
        ' The marker is tested before the conversion to the target unit, so a NaN input comes back
        ' as NaN.
        If mobjResult.Value = Decimal.MaxValue Then Return Double.NaN
        Return Decimal.ToDouble(mobjResult.Value([To]))
    End Function

#Region "Unit  class"
    ''' <summary>
    ''' The Private constructor lets only code inside Unit, such as the nested classes below, create
    ''' units.
    ''' </summary>
    Public MustInherit Class Unit
        Inherits AMeasure.Unit
        Public Const DEFAULT_UNITS_LIST_INDEX As Integer = 0

        Public Shared KiloJoulePerKiloWattHour As Unit = New mKiloJoulePerKiloWattHour

        ''' <summary>
        ''' This is the same instance as KiloJoulePerKiloWattHour. Shared fields initialise in
        ''' declaration order, so this line must stay below that field or BaseUnit would be Nothing.
        ''' </summary>
        Public Shared BaseUnit As Unit = KiloJoulePerKiloWattHour

        Public Shared BTUPerKiloWattHour As Unit = New mBTUPerKiloWattHour

#Region "Constants variable"
        ''' <summary>
        ''' Multiplier from kJ/kWh to BTU/kWh: 10000 kJ/kWh reads 9478.17 BTU/kWh, and ToBaseUnit
        ''' divides to bring it back.
        ''' </summary>
        Private Const KILOJOULE_TO_BTU As Decimal = 0.947817D
#End Region

        Private Sub New(Symbol As String, Denotation As String)
            MyBase.New(Symbol, Denotation)
        End Sub

        Public Overrides ReadOnly Property AllUnits As IEnumerable(Of IUnit)
            Get
                Return New List(Of IUnit) From {
                    KiloJoulePerKiloWattHour,
                        BTUPerKiloWattHour
                        }
            End Get
        End Property

        ''' <summary>
        ''' Index 1 and every other index return the same full list.
        ''' </summary>
        Public Overrides ReadOnly Property Grouping(index As Integer) As IEnumerable(Of IUnit)
            Get
                Select Case index
                    Case 1
                        Return AllUnits
                    Case Else
                        Return AllUnits
                End Select
            End Get
        End Property

#Region "Protected classes"
        Protected Class mKiloJoulePerKiloWattHour : Inherits Unit
            Public Sub New()
                MyBase.New("kJ/kWh", "KiloJoulePerKiloWattHour")
            End Sub
            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property
            Public Overrides Function FromBaseUnit(value As Decimal) As Decimal
                Return value
            End Function

            Public Overrides Function ToBaseUnit(value As Decimal) As Decimal
                Return value
            End Function
        End Class
        Protected Class mBTUPerKiloWattHour : Inherits Unit
            Public Sub New()
                MyBase.New("BTU/kWh", "BTUPerKiloWattHour")
            End Sub
            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property
            Public Overrides Function FromBaseUnit(value As Decimal) As Decimal
                Return value * KILOJOULE_TO_BTU
            End Function

            Public Overrides Function ToBaseUnit(value As Decimal) As Decimal
                Return value / KILOJOULE_TO_BTU
            End Function
        End Class
#End Region
    End Class
#End Region

End Class

''' <summary>
''' Represent the amount of a length (or distance) covered per unit of time.
''' A length per time (L*t^ -1)
''' </summary>
Public Class Speed
    Inherits AMeasure
    Public Const Denotation As String = "Speed"
    Public Overrides ReadOnly Property GetBaseUnit() As AMeasure.Unit
        Get
            Return Speed.Unit.BaseUnit
        End Get
    End Property
#Region "Constructors"
    Sub New(ByVal value As Decimal)
        ' A bare number is read as metres per second.
        Me.New(value, Speed.Unit.BaseUnit)
    End Sub
    Sub New(ByVal value As Decimal, ByVal unit As Speed.Unit)
        MyBase.New(value, unit)
    End Sub
    Sub New(ByVal copie As Speed)
        ' Keeps the source's unit, so a speed held in ft/s stays in ft/s.
        Me.New(copie.Value, copie.mobjCurrentUnit)
    End Sub

    Sub New()
        ' Defaults to zero m/s.
        Me.New(0D)
    End Sub
    Public Overrides Function Clone() As Object
        ' Clone goes through the copy constructor and refers to the same shared unit instance.
        Return New Speed(Me)
    End Function
#End Region

    Public Shared Function Null() As Speed
        ' Decimal.MaxValue in m/s is the null marker that the Double Convert overload returns as
        ' NaN.
        Return New Speed(Decimal.MaxValue)
    End Function

    Public Overloads Shared Function Convert(ByVal value As Decimal, ByVal From As Speed.Unit, ByVal [To] As Speed.Unit) As Decimal
        ' Either unit missing gives Decimal.MaxValue rather than an exception.
        If From Is Nothing Or [To] Is Nothing Then
            Return Decimal.MaxValue
        ElseIf From.Equals([To]) Then
            Return value
        Else
            ' Builds a measure in the source unit and indexes it with the target; 10 ft/s read in
            ' m/s is 10 × 0.3048 = 3.048.
            Return (New Speed(value, From))([To])
        End If
    End Function
    Public Overloads Shared Function Convert(ByVal value As Double, ByVal From As Speed.Unit, ByVal [To] As Speed.Unit) As Double
        If From Is Nothing Or [To] Is Nothing Then
            ' A missing unit yields Decimal.MaxValue widened to Double on this overload, not NaN.
            Return Decimal.MaxValue
        ElseIf From.Equals([To]) Then
            Return value
        Else
            Dim decimalValue As Decimal
            ' NaN is mapped to the marker; CDec throws OverflowException for infinities and values
            ' beyond the Decimal range.
            If Double.IsNaN(value) Then
                decimalValue = Decimal.MaxValue
            Else
                decimalValue = CDec(value)
            End If
            Dim d As New Speed(decimalValue, From)
            ' The marker, from NaN or passed in directly, comes back as NaN.
            If d.Value = Decimal.MaxValue Then
                Return Double.NaN
            Else
                Return CDbl(d([To]))
            End If
        End If
    End Function

#Region "Units"
    Public MustInherit Class Unit : Inherits AMeasure.Unit
        Public Shared MeterPerSecond As Speed.Unit = New mMeterPerSecond()
        Public Shared FootPerSecond As Speed.Unit = New mFootPerSecond()

        ''' <summary>
        ''' Must follow MeterPerSecond, because shared initializers run in text order and an earlier
        ''' BaseUnit would be Nothing.
        ''' </summary>
        Public Shared BaseUnit As Speed.Unit = Speed.Unit.MeterPerSecond
        Private Const FootPerSecondToMeterPerSecond As Decimal = 0.3048D
#Region "Properties"
        Public Overrides ReadOnly Property AllUnits() As System.Collections.Generic.IEnumerable(Of Units.IUnit)
            Get
                Return New System.Collections.Generic.List(Of Units.IUnit) From {Unit.MeterPerSecond, Unit.FootPerSecond}
            End Get
        End Property
        Default Public Overrides ReadOnly Property Grouping(ByVal index As System.Int32) As System.Collections.Generic.IEnumerable(Of Units.IUnit)
            Get
                ' Every index returns AllUnits, whatever its value.
                Return Me.AllUnits
            End Get
        End Property
#End Region

#Region "Constructor"
        Private Sub New(ByVal symbol As String, ByVal denotation As String)
            MyBase.New(symbol, denotation)
        End Sub
#End Region
        Private Class mMeterPerSecond : Inherits Units.Speed.Unit
            Public Sub New()
                MyBase.New("m/s", "MeterPerSecond")
            End Sub
            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property
            Public Overrides Function FromBaseUnit(ByVal value As Decimal) As Decimal
                ' Identity in both directions, because m/s is the base unit.
                Return value
            End Function
            Public Overrides Function ToBaseUnit(ByVal value As Decimal) As Decimal
                Return value
            End Function
        End Class

        Private Class mFootPerSecond : Inherits Units.Speed.Unit
            Public Sub New()
                MyBase.New("ft/s", "FootPerSecond")
            End Sub
            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property
            Public Overrides Function FromBaseUnit(ByVal value As Decimal) As Decimal
                ' Divides out of the base, so 1 m/s gives 1 ÷ 0.3048 ≈ 3.2808 ft/s; ToBaseUnit
                ' multiplies by the same factor to undo it.
                Return value / Unit.FootPerSecondToMeterPerSecond
            End Function
            Public Overrides Function ToBaseUnit(ByVal value As Decimal) As Decimal
                Return value * Unit.FootPerSecondToMeterPerSecond
            End Function
        End Class
    End Class
#End Region

End Class

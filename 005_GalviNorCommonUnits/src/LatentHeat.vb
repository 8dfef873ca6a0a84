''' <summary>
''' Latent heat stored as a Decimal in kJ/kg, which is the base unit, or in BTU/lb.
''' </summary>
Public Class LatentHeat
    Inherits AMeasure

    Public Const Denotation As String = "Latent heat"
    Public MustInherit Class Unit
        Inherits AMeasure.Unit

        Public Shared KiloJouleKilo As Unit = New mKiloJouleKilo
        Public Shared BTUPounds As Unit = New mBTUPounds
        ''' <summary>
        ''' This must follow KiloJouleKilo. Shared fields initialize in declaration order, so a
        ''' BaseUnit declared earlier would be Nothing.
        ''' </summary>
        Public Shared BaseUnit As Unit = KiloJouleKilo
        ''' <summary>
        ''' BTU/lb per kJ/kg: 100 kJ/kg × 0.42992… ≈ 42.99 BTU/lb.
        ''' </summary>
        Private Const KILOJOULEKILO_TO_BTUPOUNDS As Decimal = 0.42992261392949266D
        Private Sub New(ByVal Symbol As String, ByVal Denotation As String)
            MyBase.New(Symbol, Denotation)
        End Sub
        Protected Class mKiloJouleKilo
            Inherits Unit
            Public Sub New()
                MyBase.New("kJ/kg", "KiloJoulePerKilogram")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property
            ''' <summary> Convert from base unit to this particular unit </summary>
            ''' <param name="Value">Value in the units of the current instance.</param>
            ''' <returns>Value in the equivalent kJ/kg</returns>
            ''' <remarks>Must be overriden in inherited classes.</remarks>
            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value
            End Function
            ''' <summary> Convert from this particlurar unit to base units </summary>
            ''' <param name="Value">Value in the units of the current instance.</param>
            ''' <returns>Value in the equivalent kJ/kg</returns>
            ''' <remarks>Must be overriden in inherited classes.</remarks>
            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value
            End Function
        End Class
        Protected Class mBTUPounds
            Inherits Unit
            Public Sub New()
                MyBase.New("BTU/lb", "BTUPerPound")
            End Sub
            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property
            ''' <summary> Convert from base unit to this particular unit </summary>
            ''' <param name="Value">Value in the units of the current instance.</param>
            ''' <returns>Value in the equivalent kJ/kg</returns>
            ''' <remarks>Must be overriden in inherited classes.</remarks>
            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value * KILOJOULEKILO_TO_BTUPOUNDS
            End Function
            ''' <summary> Convert from this particlurar unit to base units </summary>
            ''' <param name="Value">Value in the units of the current instance.</param>
            ''' <returns>Value in the equivalent kJ/kg</returns>
            ''' <remarks>Must be overriden in inherited classes.</remarks>
            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                ' Dividing back by the same factor can differ from the starting value in the last
                ' digits, since Decimal keeps about 28 significant digits.
                Return Value / KILOJOULEKILO_TO_BTUPOUNDS
            End Function
        End Class
        ''' <summary>Returns all units of that measurement system</summary>
        ''' <remarks>Must be overriden in inherited classes.</remarks>
        Public Overrides ReadOnly Property AllUnits() As System.Collections.Generic.IEnumerable(Of IUnit)
            Get
                Return New Generic.List(Of IUnit) From {KiloJouleKilo, BTUPounds}
            End Get
        End Property

        ''' <summary>Returns all units of a grouping or category for that measuremt system.</summary>
        ''' <remarks>Must be overriden in inherited classes.</remarks>
        Public Overrides ReadOnly Property Grouping(ByVal Index As Integer) As System.Collections.Generic.IEnumerable(Of IUnit)
            Get
                ' Index is ignored; every index gives both units.
                Return AllUnits
            End Get
        End Property
    End Class
#Region "Constructors"
    Public Sub New(ByVal value As Decimal)
        Me.New(value, Unit.BaseUnit)
    End Sub
    Public Sub New(ByVal Value As Decimal, ByVal Unit As Unit)
        MyBase.New(Value, Unit)
    End Sub
    Public Sub New(ByVal Copie As LatentHeat)
        Me.New(Copie.Value, Copie.mobjCurrentUnit)
    End Sub
    Public Sub New()
        Me.New(Value:=0)
    End Sub
#End Region

#Region "Operators"
    Public Overrides Function Clone() As Object
        Return New LatentHeat(Me)
    End Function
#End Region

#Region "Properties"
    Public Overrides ReadOnly Property GetBaseUnit() As AMeasure.Unit
        Get
            Return Unit.BaseUnit
        End Get
    End Property
#End Region

#Region "Methods"
    ''' <summary>
    ''' 1,000,000 kJ/kg is 1 GJ/kg.
    ''' </summary>
    Public Shared Function OneGigaJoulePerKilo() As LatentHeat
        Return New LatentHeat(1000000, LatentHeat.Unit.KiloJouleKilo)
    End Function
#End Region

#Region "Shared Methods"
    Public Shared Function Convert(ByVal value As Decimal, ByVal From As LatentHeat.Unit, ByVal [To] As LatentHeat.Unit) As Decimal
        ' A missing unit gives the Decimal.MaxValue sentinel instead of an exception.
        If (From Is Nothing) Or ([To] Is Nothing) Then Return Decimal.MaxValue
        ' The same unit returns the input untouched, with no rounding through the base unit.
        If (From.Equals([To])) Then Return value
        Dim mmValue As New LatentHeat(value, From)
        Return mmValue([To])
    End Function
    Public Shared Function Convert(ByVal value As Double, ByVal From As LatentHeat.Unit, ByVal [To] As LatentHeat.Unit) As Double
        ' A missing unit gives CDbl(Decimal.MaxValue), about 7.9E+28, not NaN.
        If (From Is Nothing) Or ([To] Is Nothing) Then Return CDbl(Decimal.MaxValue)
        If (From.Equals([To])) Then Return value
        Dim tmp As Decimal
        ' Decimal has no NaN, so NaN becomes the MaxValue sentinel, because CDec would throw
        ' OverflowException on it. Infinities and magnitudes beyond the Decimal range still make
        ' CDec throw.
        If Double.IsNaN(value) Then
            tmp = Decimal.MaxValue
        Else
            tmp = CDec(value)
        End If
        Dim mmValue As New LatentHeat(tmp, From)
        ' The sentinel comes back out as Double.NaN instead of being converted.
        If mmValue.Value = Decimal.MaxValue Then
            Return Double.NaN
        Else
            Return CDbl(mmValue([To]))
        End If
    End Function
#End Region

End Class

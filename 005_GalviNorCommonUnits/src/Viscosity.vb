''' <summary>
''' Represents dynamic viscosity on top of AMeasure, with the pascal-second as base unit and nested
''' unit singletons that convert to and from it. Each unit supplies a ToBaseUnit/FromBaseUnit pair,
''' so a conversion passes from the source unit into Pa·s and then out to the target unit. The
''' shared Convert helpers build a temporary Viscosity in the source unit and read it back in the
''' target unit, returning early when both units are equal. Decimal.MaxValue serves as the
''' missing-value sentinel: Null produces it, and the Double overload maps it to and from NaN.
''' </summary>
Public Class Viscosity
    Inherits AMeasure

    Public Const Denotation As String = "Viscosity"

    Public Overrides ReadOnly Property GetBaseUnit() As AMeasure.Unit
        Get
            Return Unit.BaseUnit
        End Get
    End Property

    Public Sub New(ByVal value As Decimal)
        ' Without a unit the value is taken as pascal-seconds.
        Me.New(value, Unit.BaseUnit)
    End Sub

    Public Sub New(ByVal value As Decimal, ByVal unit As Unit)
        MyBase.New(value, unit)
    End Sub

    Public Sub New(ByVal copie As Viscosity)
        ' Builds the copy from the source's Value and its current unit, so the clone shows in the
        ' same unit.
        Me.New(copie.Value, CType(copie.mobjCurrentUnit, Viscosity.Unit))
    End Sub

    Public Sub New()
        Me.New(Decimal.Zero)
    End Sub

    Public Overrides Function Clone() As Object
        Return New Viscosity(Me)
    End Function

    Public Shared Function Null() As Viscosity
        ' Decimal.MaxValue marks an unset viscosity, the same sentinel the Convert overloads
        ' return.
        Return New Viscosity(Decimal.MaxValue)
    End Function

    Public Shared Function Convert(value As Decimal, from As Unit, [to] As Unit) As Decimal
        ' A missing unit yields the sentinel rather than an exception.
        If from Is Nothing Or [to] Is Nothing Then Return Decimal.MaxValue
        If from.Equals([to]) Then Return value
        Dim P As New Viscosity(value, from)
        ' Indexing the measure with the target unit reads the value back in that unit, e.g. 250 cP
        ' becomes 0.25 Pa·s.
        Return P([to])
    End Function

    Public Shared Function Convert(value As Double, from As Unit, [to] As Unit) As Double
        ' 7.922816251426434E+28 is Decimal.MaxValue as a Double, so a missing unit gives the same
        ' sentinel as the Decimal overload.
        If from Is Nothing Or [to] Is Nothing Then Return 7.922816251426434E+28
        If from.Equals([to]) Then Return value

        Dim value_ As Decimal
        If Double.IsNaN(value) Then
            value_ = Decimal.MaxValue
        Else
            ' New Decimal(Double) throws OverflowException for infinities and for magnitudes
            ' outside the Decimal range.
            value_ = New Decimal(value)
        End If

        Dim P As New Viscosity(value_, from)

        ' NaN was turned into the MaxValue sentinel above, and it is mapped back to NaN here
        ' instead of being converted.
        If P.Value = Decimal.MaxValue Then Return Double.NaN

        Return Decimal.ToDouble(P([to]))
    End Function

    Public MustInherit Class Unit
        Inherits AMeasure.Unit

        Public Shared PascalSecond As Unit = New mPascalSecond
        Public Shared Centipoise As Unit = New mCentipoise
        Public Shared PoundPerFootSecond As Unit = New mPoundPerFootSecond

        ''' <summary>
        ''' Must follow the PascalSecond declaration, because shared fields initialise in textual
        ''' order and declaring it earlier would leave it Nothing.
        ''' </summary>
        Public Shared BaseUnit As Unit = PascalSecond

        ''' <summary>
        ''' ToBaseUnit multiplies by this factor and FromBaseUnit divides by it, so 1.5 Pa·s reads
        ''' as 1.5 / 0.001 = 1500 cP.
        ''' </summary>
        Private Const CentipoiseToPascalSecond As Decimal = 0.001D
        ''' <summary>
        ''' 1 lbm/(ft·s) = 1.488163943569553805 Pa·s, so 2 lbm/(ft·s) becomes 2.97632788713910761 Pa·s.
        ''' </summary>
        Private Const PoundPerFeetSecondToPascalSecond As Decimal = 1.488163943569553805D
        ''' <summary>
        ''' Because it is private, only the nested unit classes can call it, so the three shared
        ''' instances are the only viscosity units.
        ''' </summary>
        Private Sub New(Symbol As String, Denotation As String)
            MyBase.New(Symbol, Denotation)
        End Sub

        Public Overrides ReadOnly Property AllUnits() As IEnumerable(Of IUnit)
            Get
                Return New List(Of IUnit) From {PascalSecond, Centipoise, PoundPerFootSecond}
            End Get
        End Property

        Default Public Overrides ReadOnly Property Grouping(Index As Integer) As IEnumerable(Of IUnit)
            Get
                ' Every index returns the same full list, since viscosity has no sub-groupings.
                Return AllUnits
            End Get
        End Property

        Private Class mPascalSecond
            Inherits Unit

            Public Sub New()
                MyBase.New("Pa·s", "PascalSecond")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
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

        Private Class mCentipoise
            Inherits Unit

            Public Sub New()
                MyBase.New("cP", "Centipoise")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overrides Function FromBaseUnit(Value As Decimal) As Decimal
                Return Value / CentipoiseToPascalSecond
            End Function

            Public Overrides Function ToBaseUnit(Value As Decimal) As Decimal
                Return Value * CentipoiseToPascalSecond
            End Function

        End Class

        Private Class mPoundPerFootSecond
            Inherits Unit

            Public Sub New()
                MyBase.New("lbm/ft·s", "PoundPerFootSecond")
            End Sub


            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property

            Public Overrides Function FromBaseUnit(Value As Decimal) As Decimal
                Return Value / PoundPerFeetSecondToPascalSecond
            End Function

            Public Overrides Function ToBaseUnit(Value As Decimal) As Decimal
                Return Value * PoundPerFeetSecondToPascalSecond
            End Function

        End Class

    End Class

End Class

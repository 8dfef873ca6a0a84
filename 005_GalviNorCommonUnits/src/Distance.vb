''' <summary>
''' Represents a length as a Decimal in metres, kilometres or miles, with the metre as the base
''' unit. Kilometre and mile convert to metres by fixed factors. The shared Convert overloads build
''' a temporary Distance in the source unit and read it back in the target unit. They return the
''' mdecNull marker for a missing unit, or NaN from the Double overload for a missing value. Null,
''' the copy constructor and Clone all keep the unit together with the number.
''' </summary>
Public Class Distance : Inherits AMeasure

#Region " Constants / Enumerations "

    Public Const Denotation As String = "Distance"

#End Region

#Region " Must override of parent class "

    ' Get the base unit of the class
    Public Overrides ReadOnly Property GetBaseUnit() As AMeasure.Unit
        Get
            Return Distance.Unit.BaseUnit
        End Get
    End Property

#End Region

#Region " Constructors "

    Public Sub New(ByVal value As Decimal)
        ' Value is taken in metres.
        Me.New(value, Distance.Unit.BaseUnit)
    End Sub

    Public Sub New(ByVal value As Decimal, ByVal unit As Distance.Unit)
        MyBase.New(value, unit)
    End Sub

    Public Sub New(ByVal copie As Distance)
        ' Copies the number and the unit together.
        Me.New(copie.Value, copie.mobjCurrentUnit)
    End Sub

    Public Shared Function Null() As Distance
        ' The mdecNull marker in metres.
        Return New Distance(AMeasure.Unit.mdecNull)
    End Function

    Public Overrides Function Clone() As Object
        Return New Distance(Me)
    End Function

    Public Sub New()
        ' Zero metres.
        Me.New(0D)
    End Sub

#End Region

#Region " Conversion Methods "

    ' Note: use the constant AMeasure.Unit.mdecNull specifically, not Distance's Null or 0.0!
    Public Overloads Shared Function Convert(ByVal value As Decimal, ByVal From As Distance.Unit, ByVal [To] As Distance.Unit) As Decimal
        ' A missing unit gives the mdecNull marker, and equal units return the input unchanged.
        If From Is Nothing Or [To] Is Nothing Then Return AMeasure.Unit.mdecNull
        If From.Equals([To]) Then Return value

        ' Example: 5 km to miles is 5 × 1000 = 5000 m, then 5000 / 1609.34 ≈ 3.1069 mi.
        Return (New Distance(value, From))([To])
    End Function

    Public Overloads Shared Function Convert(ByVal value As Double, ByVal From As Distance.Unit, ByVal [To] As Distance.Unit) As Double
        If From Is Nothing Or [To] Is Nothing Then Return AMeasure.Unit.mdblNull
        If From.Equals([To]) Then Return value

        Dim Val As Decimal
        ' NaN becomes the mdecNull marker and comes back as NaN below. An infinite or out-of-range
        ' Double throws OverflowException on this conversion.
        If Double.IsNaN(value) Then
            Val = AMeasure.Unit.mdecNull
        Else
            Val = value
        End If

        Dim Tmp As New Distance(Val, From)
        ' The marker is never scaled into the target unit; it is reported as NaN.
        If Tmp.Value = AMeasure.Unit.mdecNull Then Return Double.NaN

        Return Decimal.ToDouble(Tmp([To]))
    End Function

#End Region

#Region " Nested Units Classes "

    Public MustInherit Class Unit : Inherits AMeasure.Unit

        Private Sub New(ByVal Symbol As String, ByVal Denotation As String)
            MyBase.New(Symbol, Denotation)
        End Sub

        Private Sub New(ByVal SymbolIndex As Integer, ByVal Denotation As String)
            MyBase.New(SymbolIndex, Denotation)
        End Sub

#Region " Structure definition "

#Region " Class Unit "

        Public Overrides ReadOnly Property AllUnits() As System.Collections.Generic.IEnumerable(Of IUnit)
            Get
                ' Builds a new list on each call, in the order metre, kilometre, mile.
                Return New List(Of IUnit)(New Distance.Unit() {Metre, Kilometre, Mile})
            End Get
        End Property

        Public Overrides ReadOnly Property Grouping(ByVal Index As Integer) As System.Collections.Generic.IEnumerable(Of IUnit)
            Get
                ' The index is ignored, so every grouping is all three units.
                Return AllUnits
            End Get
        End Property

#End Region

#Region " Data Unit "

        Public Shared Metre As Distance.Unit = New mMetre
        Public Shared Kilometre As Distance.Unit = New mKilometre
        Public Shared Mile As Distance.Unit = New mMile

        ''' <summary>
        ''' Declared after Metre, because shared fields initialize in textual order and an earlier
        ''' position would leave this Nothing.
        ''' </summary>
        Public Shared BaseUnit As Distance.Unit = Metre

        Private Const KILOMETRE_TO_METRE As Decimal = 1000D
        ''' <summary>
        ''' Metres per mile.
        ''' </summary>
        Private Const MILE_TO_METRE As Decimal = 1609.34D

        Protected Class mMetre : Inherits Unit

            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            Public Sub New()
                MyBase.New("m", "Metre")
            End Sub

            Public Overrides Function FromBaseUnit(ByVal value As Decimal) As Decimal
                Return value
            End Function

            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value
            End Function

        End Class

        Protected Class mKilometre : Inherits Unit

            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            Public Sub New()
                MyBase.New("km", "Kilometre")
            End Sub

            Public Overrides Function FromBaseUnit(ByVal value As Decimal) As Decimal
                ' 2500 m gives 2.5 km.
                Return value / KILOMETRE_TO_METRE
            End Function

            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value * KILOMETRE_TO_METRE
            End Function

        End Class

        Protected Class mMile : Inherits Unit

            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property

            Public Sub New()
                MyBase.New("mi.", "Mile")
            End Sub

            Public Overrides Function FromBaseUnit(ByVal value As Decimal) As Decimal
                ' 1609.34 m gives exactly 1 mile.
                Return value / MILE_TO_METRE
            End Function

            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value * MILE_TO_METRE
            End Function

        End Class

#End Region

#End Region

    End Class

#End Region

End Class

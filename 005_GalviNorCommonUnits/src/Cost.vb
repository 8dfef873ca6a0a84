''' <summary>
''' Represents an amount of money on top of AMeasure, with the dollar as base unit and k$ and M$ as
''' scaled units. Each nested unit converts with ToBaseUnit and FromBaseUnit, using factors of 1000
''' or 1,000,000. The shared Convert functions build a temporary Cost in the source unit and read it
''' back in the target unit. The Double overload maps NaN and UnitConst.NULL onto each other, so a
''' missing amount stays missing across the conversion.
''' </summary>
Public Class Cost
    Inherits AMeasure
    Public Const Denotation As String = "Cost"

    Public Overrides ReadOnly Property GetBaseUnit As AMeasure.Unit
        Get
            Return Cost.Unit.BaseUnit
        End Get
    End Property

    Public Sub New(ByVal value As Decimal)
        ' Without a unit, the amount is taken as dollars.
        Me.New(value, Cost.Unit.BaseUnit)
    End Sub
    Public Sub New(ByVal value As Decimal, ByVal unit As Unit)
        MyBase.New(value, unit)
    End Sub

    ' Copie constructor
    Public Sub New(ByVal copie As Cost)
        ' Passes the source's current unit, so the copy stays in the same unit as the original.
        Me.New(copie.Value, copie.mobjCurrentUnit)
    End Sub
    Public Sub New()
        Me.New(0)
    End Sub

    Public Overrides Function Clone() As Object
        Return New Cost(Me)
    End Function

    ''' <summary>
    ''' Returns a Null valued Cost
    ''' </summary>
    Public Shared Function Null() As Cost
        ' Built from the UnitConst.NULL sentinel, in dollars.
        Return New Cost(UnitConst.NULL)
    End Function

    Public Shared Function Convert(ByVal value As Decimal, ByVal From As Cost.Unit, ByVal [To] As Cost.Unit) As Decimal
        ' A missing unit yields UnitConst.NULL. Matching units return the value untouched,
        ' sentinels included, without building a Cost.
        If From Is Nothing Or [To] Is Nothing Then
            Return UnitConst.NULL
        ElseIf From.Equals([To]) Then
            Return value
        Else
            Dim Costthing As New Cost(value, From)
            Return Costthing.Value([To])
        End If
    End Function

    Public Shared Function Convert(ByVal value As Double, ByVal From As Cost.Unit, ByVal [To] As Cost.Unit) As Double
        If From Is Nothing Or [To] Is Nothing Then
            ' Returns UnitConst.NULL as a Double here, not NaN.
            Return UnitConst.NULL
        ElseIf From.Equals([To]) Then
            Return value
        Else
            Dim Valeur As Decimal
            If Double.IsNaN(value) Then
                ' NaN becomes the NULL sentinel, since Decimal has no NaN.
                Valeur = UnitConst.NULL
            Else
                Valeur = New Decimal(value)
            End If
            Dim Costthing As New Cost(Valeur, From)
            ' A NULL amount comes back as NaN, so the sentinel never enters Double arithmetic as
            ' an ordinary number.
            If Costthing.Value = UnitConst.NULL Then
                Return Double.NaN
            Else
                ' With the unit factors, 2.5 M$ is 2,500,000 $ and therefore 2500 k$.
                Return CDbl(Costthing.Value([To]))
            End If
        End If
    End Function

#Region " CostUNIT CLASS "

    Public MustInherit Class Unit
        Inherits AMeasure.Unit

        Private Const DollarToKiloDollar As Decimal = 1000
        Private Const DollarToMegaDollar As Decimal = 1000000

#Region " Instances"

        Public Shared Dollar As Unit = New mDollar
        Public Shared KiloDollar As Unit = New mKiloDollar
        Public Shared MegaDollar As Unit = New mMegaDollar
        ''' <summary>
        ''' Alias of Dollar, the same instance, so a comparison against either one matches.
        ''' </summary>
        Public Shared BaseUnit As Unit = Dollar

#End Region

#Region " Constructeur "

        ''' <summary>
        ''' Private, so only the nested unit classes can derive from Unit.
        ''' </summary>
        Private Sub New(ByVal SymbolIndex As String, ByVal Denotation As String)
            MyBase.New(SymbolIndex, Denotation)
        End Sub

#End Region

#Region " Properties "

        Public Overrides ReadOnly Property AllUnits() As System.Collections.Generic.IEnumerable(Of IUnit)
            Get
                Return New List(Of IUnit) From {
                    Unit.Dollar,
                    Unit.KiloDollar,
                    Unit.MegaDollar
                }
            End Get
        End Property

        ''' <summary>
        ''' Every index gives all three units, since there are no subgroups.
        ''' </summary>
        Public Overrides ReadOnly Property Grouping(ByVal index As Integer) As System.Collections.Generic.IEnumerable(Of IUnit)
            Get
                Return AllUnits
            End Get
        End Property

#End Region

#Region " Methods "

        Public Function FindUnitSymbol(ByVal symbol As String) As Cost.Unit
            For Each cUnit As IUnit In AllUnits
                ' Matching ignores case, and Nothing is returned when no symbol matches.
                If cUnit.Symbol.ToLower.Equals(symbol.ToLower) Then
                    Return cUnit
                End If
            Next
            Return Nothing
        End Function

#End Region

#Region " Code "

        Private Class mDollar
            Inherits Unit
            Public Sub New()
                MyBase.New("$", "Dollar")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.None
                End Get
            End Property

            Public Overrides Function FromBaseUnit(ByVal value As Decimal) As Decimal
                Return value
            End Function

            Public Overrides Function ToBaseUnit(ByVal value As Decimal) As Decimal
                Return value
            End Function
        End Class

        Private Class mKiloDollar
            Inherits Unit

            Public Sub New()
                MyBase.New("k$", "KiloDollar")
            End Sub


            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.None
                End Get
            End Property

            Public Overrides Function FromBaseUnit(ByVal value As Decimal) As Decimal
                ' Example: 2500 $ becomes 2.5 k$.
                Return value / DollarToKiloDollar
            End Function

            Public Overrides Function ToBaseUnit(ByVal value As Decimal) As Decimal
                Return value * DollarToKiloDollar
            End Function
        End Class

        Private Class mMegaDollar
            Inherits Unit

            Public Sub New()
                MyBase.New("M$", "MegaDollar")
            End Sub


            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.None
                End Get
            End Property

            Public Overrides Function FromBaseUnit(ByVal value As Decimal) As Decimal
                Return value / DollarToMegaDollar
            End Function

            Public Overrides Function ToBaseUnit(ByVal value As Decimal) As Decimal
                Return value * DollarToMegaDollar
            End Function
        End Class

#End Region

    End Class

#End Region

End Class

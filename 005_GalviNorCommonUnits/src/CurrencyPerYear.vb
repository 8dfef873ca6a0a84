' Represents a yearly currency amount as an AMeasure holding a Decimal in one of three units:
' dollars, thousands of dollars or millions of dollars per year. Each nested unit converts to and
' from the base unit, dollars per year, by a fixed factor. The shared Convert overloads build a
' temporary measure in the source unit and read it back in the target unit. FindUnitSymbol maps
' symbol text back to a unit. The set of units is closed, because the Unit constructor is private
' and only classes nested inside Unit can derive from it.
Imports System

Public Class CurrencyPerYear : Inherits AMeasure

#Region " Constants / Enumerations "

    Public Const Denotation As String = "CurrencyPerYear"

#End Region

#Region " Must override of parent class "

    ' Get the base unit of the class
    Public Overrides ReadOnly Property GetBaseUnit() As AMeasure.Unit
        Get
            Return CurrencyPerYear.Unit.BaseUnit
        End Get
    End Property

#End Region

#Region " Constructors "

    ''' <summary>
    ''' Value is taken in dollars per year.
    ''' </summary>
    Public Sub New(ByVal value As Decimal)
        Me.New(value, CurrencyPerYear.Unit.BaseUnit)
    End Sub

    Public Sub New(ByVal value As Decimal, ByVal unit As CurrencyPerYear.Unit)
        MyBase.New(value, unit)
    End Sub

    ''' <summary>
    ''' Copies the number and its current unit together, so the copy reads back the same in every
    ''' unit.
    ''' </summary>
    Public Sub New(ByVal copie As CurrencyPerYear)
        Me.New(copie.Value, copie.mobjCurrentUnit)
    End Sub

    ''' <summary>
    ''' Builds a measure that holds the mdecNull marker in the base unit.
    ''' </summary>
    Public Shared Function Null() As CurrencyPerYear
        Return New CurrencyPerYear(AMeasure.Unit.mdecNull)
    End Function

    Public Overrides Function Clone() As Object
        Return New CurrencyPerYear(Me)
    End Function

    ''' <summary>
    ''' Zero dollars per year.
    ''' </summary>
    Public Sub New()
        Me.New(0D)
    End Sub

#End Region

#Region " Conversion Methods "

    ' Note: use the constant AMeasure.Unit.mdecNull specifically, not CurencyPerYear's Null or 0.0!
    Public Overloads Shared Function Convert(ByVal value As Decimal, ByVal From As CurrencyPerYear.Unit, ByVal [To] As CurrencyPerYear.Unit) As Decimal
        ' A missing unit gives the mdecNull marker instead of an exception, and equal units return
        ' the input without a round trip.
        If From Is Nothing Or [To] Is Nothing Then Return AMeasure.Unit.mdecNull
        If From.Equals([To]) Then Return value

        ' The default indexer, given a unit, reads the value expressed in that unit. Example:
        ' 2500000 from DollarPerYear to MegaDollarPerYear goes to the base unchanged and is then
        ' divided by 1000000, giving 2.5.
        Return (New CurrencyPerYear(value, From))([To])
    End Function

    Public Overloads Shared Function Convert(ByVal value As Double, ByVal From As CurrencyPerYear.Unit, ByVal [To] As CurrencyPerYear.Unit) As Double
        If From Is Nothing Or [To] Is Nothing Then Return AMeasure.Unit.mdblNull
        If From.Equals([To]) Then Return value

        Dim Val As Decimal
        ' NaN has no Decimal form, so it becomes the mdecNull marker and is returned as NaN below.
        ' An infinite or out-of-range Double makes the implicit conversion throw
        ' OverflowException.
        If Double.IsNaN(value) Then
            Val = AMeasure.Unit.mdecNull
        Else
            Val = value
        End If

        Dim Tmp As New CurrencyPerYear(Val, From)
        ' The marker is never scaled into the target unit; it is reported as NaN.
        If Tmp.Value = AMeasure.Unit.mdecNull Then Return Double.NaN

        Return Decimal.ToDouble(Tmp([To]))
    End Function

#End Region

#Region " Nested Units Classes "

    Public MustInherit Class Unit : Inherits AMeasure.Unit

        ''' <summary>
        ''' Private, so no class outside Unit can add further units.
        ''' </summary>
        Private Sub New(ByVal SymbolIndex As Integer, ByVal Denotation As String)
            MyBase.New(SymbolIndex, Denotation)
        End Sub

#Region " Structure definition  "

#Region " Class Unit "

        Public Overrides ReadOnly Property AllUnits() As System.Collections.Generic.IEnumerable(Of IUnit)
            Get
                ' Builds a new list on each call, in the order dollar, kilo, mega, so callers can
                ' change it without affecting anyone else.
                Return New List(Of IUnit)(New CurrencyPerYear.Unit() {DollarPerYear, KiloDollarPerYear, MegaDollarPerYear})
            End Get
        End Property

        ''' <summary>
        ''' The index is ignored, so every grouping is the full list.
        ''' </summary>
        Public Overrides ReadOnly Property Grouping(ByVal index As Integer) As System.Collections.Generic.IEnumerable(Of IUnit)
            Get
                Return AllUnits
            End Get
        End Property

        'This function is overload from GetUnit in the Unit class
        'It is better to used the specific case CurrencyPerYear for this class of measurement
        ' else VisualBasic.GetUnit will confuse me.
        Public Function FindUnitSymbol(ByVal searchSymbol As String) As IUnit

            ' Accepts the "year" and "année" spellings, the k or M placed before or after the
            ' dollar sign, and each unit's own ToString text. Text that matches no case returns
            ' Nothing.
            Select Case searchSymbol
                Case "$/year", "$/année", DollarPerYear.ToString
                    Return DollarPerYear
                Case "$k/year", "k$/year", "k$/année", "$k/année", KiloDollarPerYear.ToString
                    Return KiloDollarPerYear
                Case "$M/year", "M$/year", "M$/année", "$M/année", MegaDollarPerYear.ToString
                    Return MegaDollarPerYear
            End Select

            Return Nothing
        End Function

#End Region

#Region " Data Unit "

        ''' <summary>
        ''' Integer symbol indices handed to the base constructor in place of literal symbol text.
        ''' </summary>
        Private Const STR_DOLLAR_PER_YEAR As Integer = 152
        Private Const STR_KILODOLLAR_PER_YEAR As Integer = 153
        Private Const STR_MEGADOLLAR_PER_YEAR As Integer = 154
        Private Const CurrencyToKiloCurrency As Decimal = 1000D
        Private Const CurrencyToMegaCurrency As Decimal = 1000000D

        Public Shared DollarPerYear As CurrencyPerYear.Unit = New mDollarPerYear
        Public Shared KiloDollarPerYear As CurrencyPerYear.Unit = New mKiloDollarPerYear
        Public Shared MegaDollarPerYear As CurrencyPerYear.Unit = New mMegaDollarPerYear

        ''' <summary>
        ''' Must stay after DollarPerYear. Shared fields initialize in textual order, so declaring
        ''' this first would leave it Nothing.
        ''' </summary>
        Public Shared BaseUnit As CurrencyPerYear.Unit = DollarPerYear

        Private Class mDollarPerYear : Inherits Unit

            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.None
                End Get
            End Property

            Public Sub New()
                MyBase.New(STR_DOLLAR_PER_YEAR, "DollarPerYEar")
            End Sub

            Public Overrides Function FromBaseUnit(ByVal value As Decimal) As Decimal
                Return value
            End Function

            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value
            End Function

        End Class

        Private Class mKiloDollarPerYear : Inherits Unit

            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.None
                End Get
            End Property

            Public Sub New()
                MyBase.New(STR_KILODOLLAR_PER_YEAR, "KiloDollarPerYear")
            End Sub

            Public Overrides Function FromBaseUnit(ByVal value As Decimal) As Decimal
                ' From the base unit: 5000 dollars per year gives 5.
                Return value / CurrencyToKiloCurrency
            End Function

            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value * CurrencyToKiloCurrency
            End Function

        End Class

        Private Class mMegaDollarPerYear : Inherits Unit

            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.None
                End Get
            End Property

            Public Sub New()
                MyBase.New(STR_MEGADOLLAR_PER_YEAR, "MegaDollarPerYear")
            End Sub

            Public Overrides Function FromBaseUnit(ByVal value As Decimal) As Decimal
                ' From the base unit: 750000 dollars per year gives 0.75.
                Return value / CurrencyToMegaCurrency
            End Function

            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value * CurrencyToMegaCurrency
            End Function

        End Class

#End Region

#End Region

    End Class

#End Region

End Class

''' <summary>
''' Expresses one quantity on two bases, Dry and Wet, as a Decimal measure with Dry as the base
''' unit. Wet is computed from dry by w = 100 × d / (100 + d), and dry from wet by d = 100 × w /
''' (100 − w). The values therefore behave as percentages, with 100 as the limit on the wet side.
''' Non-positive inputs map to 0 in both directions. The shared Convert overloads route through a
''' temporary DryWet in the source unit.
''' </summary>
Public Class DryWet : Inherits AMeasure

#Region " Constants / Enumerations "

    Public Const Denotation As String = "DryWet"

#End Region

#Region " Constructors "

    Public Sub New(ByVal Value As Decimal)
        ' BaseUnit is declared as AMeasure.Unit, so it is cast to reach the overload that takes a
        ' DryWet.Unit.
        Me.New(Value, CType(DryWet.Unit.BaseUnit, DryWet.Unit))
    End Sub

    Public Sub New(ByVal Value As Decimal, ByVal Unit As DryWet.Unit)
        MyBase.New(Value, Unit)
    End Sub

    Public Sub New(ByVal Copie As DryWet)
        ' Copies the number and the unit together.
        Me.New(Copie.Value, Copie.mobjCurrentUnit)
    End Sub

    Public Sub New()
        Me.New(0D)
    End Sub

    Public Sub New(ByVal Base As DryWet, ByVal Proposed As DryWet)
        MyBase.New(Base, Proposed)
    End Sub

#End Region

#Region " Must override of parent class "

    Public Overrides ReadOnly Property GetBaseUnit() As AMeasure.Unit
        Get
            Return DryWet.Unit.BaseUnit
        End Get
    End Property

#End Region

#Region " Clonable Members "

    Public Overrides Function Clone() As Object
        Return New DryWet(Me)
    End Function

#End Region

#Region " Conversion Methods "

    ' Note: use the mdecNull constant not DryWet.Null or 0.0!
    Public Overloads Shared Function Convert(ByVal value As Decimal, ByVal From As DryWet.Unit, ByVal [To] As DryWet.Unit) As Decimal
        If From Is Nothing Or [To] Is Nothing Then Return AMeasure.Unit.mdecNull
        If From.Equals([To]) Then Return value

        ' Example: 25 Dry to Wet gives 100 / (1 + 100/25) = 20.
        Return (New DryWet(value, From))([To])
    End Function

    Public Overloads Shared Function Convert(ByVal value As Double, ByVal From As DryWet.Unit, ByVal [To] As DryWet.Unit) As Double
        If From Is Nothing Or [To] Is Nothing Then Return AMeasure.Unit.mdblNull
        If From.Equals([To]) Then Return value

        Dim Val As Decimal
        ' NaN becomes the mdecNull marker and comes back as NaN below. An infinite or out-of-range
        ' Double throws OverflowException here.
        If Double.IsNaN(value) Then
            Val = AMeasure.Unit.mdecNull
        Else
            Val = value
        End If

        Dim Tmp As New DryWet(Val, From)
        ' The marker is reported as NaN rather than converted.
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
                ' Builds a new list on each call, with Dry first and then Wet.
                Return New List(Of IUnit)(New DryWet.Unit() {Dry, Wet})
            End Get
        End Property

        Public Overrides ReadOnly Property Grouping(ByVal Index As Integer) As System.Collections.Generic.IEnumerable(Of IUnit)
            Get
                ' The index is ignored, so every grouping is both units.
                Return AllUnits
            End Get
        End Property

#End Region

#Region " Data Unit "

        ''' <summary>
        ''' Integer symbol indices passed to the base constructor instead of literal symbol text.
        ''' </summary>
        Private Const STR_DRY As Integer = 11033
        Private Const STR_WET As Integer = 11034

        Public Shared Dry As DryWet.Unit = New mDry
        Public Shared Wet As DryWet.Unit = New mWet
        ''' <summary>
        ''' Typed as AMeasure.Unit, which is why the Decimal constructor casts it. It must follow
        ''' Dry in textual order so that it is not Nothing.
        ''' </summary>
        Public Shared BaseUnit As AMeasure.Unit = Dry

        Protected Class mDry : Inherits DryWet.Unit

            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.None
                End Get
            End Property

            Public Sub New()
                MyBase.New(STR_DRY, "Dryunit")
            End Sub

            Public Overrides Function FromBaseUnit(ByVal value As Decimal) As Decimal
                Return value
            End Function

            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value
            End Function

        End Class

        Protected Class mWet : Inherits DryWet.Unit

            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.None
                End Get
            End Property

            Public Sub New()
                MyBase.New(STR_WET, "WetUnit")
            End Sub

            Public Overrides Function FromBaseUnit(ByVal value As Decimal) As Decimal

                ' This check also keeps 100 / value from dividing by zero. Large dry values
                ' approach 100 on the wet side but never reach it: 900 gives 90.
                If (value <= 0D) Then Return 0D

                ' 25 gives 100 / (1 + 4) = 20.
                Return (100D) / (1D + 100D / value)

            End Function

            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal

                ' Non-positive input gives 0. Input of 100 or more has no finite dry basis and
                ' gives the no-value marker Decimal.MaxValue, which also keeps the divisor below
                ' from reaching zero at exactly 100.
                If (value <= 0D) Then Return 0D
                If (value >= 100D) Then Return Decimal.MaxValue

                ' Inverse of FromBaseUnit: 20 gives 100 / (5 − 1) = 25, and 90 gives 100 / (1.111…
                ' − 1) ≈ 900.
                Return (100D) / (100D / value - 1D)

            End Function

        End Class

#End Region

#End Region

    End Class

#End Region

End Class

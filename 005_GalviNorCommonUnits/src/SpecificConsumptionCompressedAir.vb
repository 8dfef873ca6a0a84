''' <summary>
''' Holds a compressed-air specific consumption as a Decimal tied to one of three units, and
''' converts it through the base unit, kW per 100 ACFM. Each nested unit supplies FromBaseUnit and
''' ToBaseUnit, so a conversion goes from the source unit to the base and then out to the target.
''' The shared Convert functions build a temporary measure in the source unit and read it back in
''' the target unit. Decimal.MaxValue marks a missing value there. The unit instances are shared
''' fields created when the nested Unit class is first used, and its private constructors leave only
''' the nested unit classes able to create units.
''' </summary>
Public Class SpecificConsumptionCompressedAir
    Inherits AMeasure
    Public Const Denotation As String = "Specific consumption compressed air"

    Public Overrides ReadOnly Property GetBaseUnit() As AMeasure.Unit
        Get
            Return SpecificConsumptionCompressedAir.Unit.BaseUnit
        End Get

    End Property
#Region "Constructors"
    ''' <summary>
    ''' A bare number is taken to be in the base unit, kW per 100 ACFM.
    ''' </summary>
    Sub New(ByVal value As Decimal)
        Me.New(value, SpecificConsumptionCompressedAir.Unit.BaseUnit)
    End Sub
    Sub New(ByVal value As Decimal, ByVal unit As SpecificConsumptionCompressedAir.Unit)
        MyBase.New(value, unit)
    End Sub
    Sub New(ByVal copie As SpecificConsumptionCompressedAir)
        ' Copies the number together with the source's current unit, so the copy holds the same
        ' number in the same unit rather than a base-unit equivalent.
        Me.New(copie.Value, copie.mobjCurrentUnit)
    End Sub

    Sub New()
        ' Defaults to zero in the base unit.
        Me.New(0D)
    End Sub

    Sub New(ByVal Base As SpecificConsumptionCompressedAir, ByVal Proposed As SpecificConsumptionCompressedAir)
        MyBase.New(Base, Proposed)
    End Sub

    Public Overrides Function Clone() As Object
        ' Cloning goes through the copy constructor, so the clone is a separate measure that
        ' refers to the same shared unit instance.
        Return New SpecificConsumptionCompressedAir(Me)
    End Function
#End Region

#Region "Functions"
    Public Overloads Shared Function Convert(ByVal value As Decimal, ByVal From As SpecificConsumptionCompressedAir.Unit, ByVal [To] As SpecificConsumptionCompressedAir.Unit) As Decimal
        ' A missing unit on either side yields Decimal.MaxValue instead of an exception; Or
        ' evaluates both tests, which is harmless because each is only a null check.
        If From Is Nothing Or [To] Is Nothing Then
            Return Decimal.MaxValue
        ElseIf From.Equals([To]) Then
            ' Equal units return the input untouched, skipping the round trip through the base
            ' unit and any Decimal rounding it could add.
            Return value
        Else
            ' Builds a measure in the source unit and reads it through the measure's default
            ' indexer with the target unit; going by the units' factors, 10 kW per 100 ACFM read
            ' as HpPer100ACFM is 10 × 1.34102209 = 13.4102209.
            Return (New SpecificConsumptionCompressedAir(value, From))([To])
        End If
    End Function
    Public Overloads Shared Function Convert(ByVal value As Double, ByVal From As SpecificConsumptionCompressedAir.Unit, ByVal [To] As SpecificConsumptionCompressedAir.Unit) As Double
        If From Is Nothing Or [To] Is Nothing Then
            ' On this overload a missing unit returns Decimal.MaxValue widened to Double, while a
            ' NaN input comes back as NaN further down.
            Return Decimal.MaxValue
        ElseIf From.Equals([To]) Then
            Return value
        Else
            Dim decimalValue As Decimal
            ' NaN has no Decimal form, so it becomes the Decimal.MaxValue marker; other values go
            ' through CDec, which throws OverflowException for infinities and magnitudes outside
            ' the Decimal range.
            If Double.IsNaN(value) Then
                decimalValue = Decimal.MaxValue
            Else
                decimalValue = CDec(value)
            End If
            Dim d As New SpecificConsumptionCompressedAir(decimalValue, From)
            ' A marker value, whether it came from NaN or was passed in as Decimal.MaxValue, is
            ' returned as NaN instead of being converted.
            If d.Value = Decimal.MaxValue Then
                Return Double.NaN
            Else
                Return CDbl(d([To]))
            End If
        End If
    End Function
#End Region

#Region "Unit"
    Public MustInherit Class Unit
        Inherits AMeasure.Unit
        Private Const STR_SCFM As Integer = 113
        Private Const STR_HP_CFM As Integer = 11063
        Private Const STR_KW_CFM As Integer = 11062
        Public Const DEFAULT_UNITS_LIST_INDEX As Integer = 0
        Private Const KW_PER_100ACFM__TO__HP_PER_100SCFM As Decimal = 1.34102209D
        ''' <summary>
        ''' The m³/s in 100 cfm. FromBaseUnit divides by this factor and ToBaseUnit multiplies by
        ''' it. For example, 10 kW per 100 ACFM gives about 211.7 in kW/(m³/s).
        ''' </summary>
        Private Const KW_PER_100ACFM__TO__KW_PER_SM3_PER_SEC As Decimal = 0.0472310084492873483166717449D
        Public Shared KWPer100ACFM As SpecificConsumptionCompressedAir.Unit = New mKWPer100ACFM()
        Public Shared HpPer100ACFM As SpecificConsumptionCompressedAir.Unit = New mHpPer100ACFM()
        Public Shared KWPerSm3PerSec As SpecificConsumptionCompressedAir.Unit = New mKWPerSm3PerSec()

        ''' <summary>
        ''' Shared fields initialize in text order, so BaseUnit must stay below KWPer100ACFM; placed
        ''' earlier it would capture Nothing.
        ''' </summary>
        Public Shared BaseUnit As SpecificConsumptionCompressedAir.Unit = SpecificConsumptionCompressedAir.Unit.KWPer100ACFM

        Private Sub New(ByVal Symbol As String, ByVal Denotation As String)

            MyBase.New(Symbol, Denotation)
        End Sub

        ''' <summary>
        ''' Passes a numeric symbol index to the base class in place of a literal symbol; the kW and
        ''' hp units use this form with their STR_ constants.
        ''' </summary>
        Private Sub New(ByVal SymbolIndex As Integer, ByVal Denotation As String)

            MyBase.New(SymbolIndex, Denotation)
        End Sub

        Public Overrides ReadOnly Property AllUnits() As System.Collections.Generic.IEnumerable(Of Units.IUnit)
            Get
                ' AllUnits puts the m³/s unit first, while Grouping(1) lists the same three with
                ' the base unit first.
                Return New System.Collections.Generic.List(Of Units.IUnit) From {Unit.KWPerSm3PerSec, Unit.KWPer100ACFM, Unit.HpPer100ACFM}
            End Get
        End Property

        Default Public Overrides ReadOnly Property Grouping(ByVal Index As Integer) As System.Collections.Generic.IEnumerable(Of Units.IUnit)
            Get
                ' Zero and negative indexes give AllUnits, 1 gives the base-first list, and any
                ' index above 1 matches no Case and returns an empty list.
                If Index <= 0 Then
                    Return AllUnits
                Else
                    Dim lstResultat As New System.Collections.Generic.List(Of Units.IUnit)
                    Select Case Index
                        Case 1
                            lstResultat.Add(Unit.KWPer100ACFM)
                            lstResultat.Add(Unit.HpPer100ACFM)
                            lstResultat.Add(Unit.KWPerSm3PerSec)
                    End Select
                    Return lstResultat
                End If
            End Get
        End Property

        Protected Class mKWPer100ACFM
            Inherits Unit

            Sub New()
                MyBase.New(Unit.STR_KW_CFM, "Kilowatt per 100 standard cubic feet minute")
            End Sub
            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                ' Identity in both directions, because this unit is the base unit.
                Return Value
            End Function

            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value
            End Function

            Public Overrides Function ToString() As String
                Return MyBase.Symbol
            End Function
        End Class
        Protected Class mHpPer100ACFM
            Inherits Unit
            Sub New()
                MyBase.New(Unit.STR_HP_CFM, "Horsepower per 100 standard cubic feet minute")
            End Sub
            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property

            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                ' Multiplies out of the base, so 1 kW per 100 ACFM becomes 1.34102209; ToBaseUnit
                ' divides by the same factor, making the pair inverses up to Decimal rounding.
                Return Value * KW_PER_100ACFM__TO__HP_PER_100SCFM
            End Function

            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value / KW_PER_100ACFM__TO__HP_PER_100SCFM
            End Function

            Public Overrides Function ToString() As String
                Return MyBase.Symbol
            End Function
        End Class
        Protected Class mKWPerSm3PerSec
            Inherits Unit
            Sub New()
                MyBase.New("kW/(m³/s)", "Kelvin")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value / KW_PER_100ACFM__TO__KW_PER_SM3_PER_SEC
            End Function

            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value * KW_PER_100ACFM__TO__KW_PER_SM3_PER_SEC
            End Function
        End Class
    End Class
#End Region

End Class

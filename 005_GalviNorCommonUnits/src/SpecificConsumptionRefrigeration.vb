''' <summary>
''' Holds a refrigeration specific consumption as a Decimal with one of three units, and converts
''' among them through the base unit BHP/TR. Each nested unit maps values to and from BHP/TR with
''' one factor, multiplying in FromBaseUnit and dividing in ToBaseUnit. The shared Convert functions
''' wrap the value in a temporary measure in the source unit and read it in the target unit, with
''' Decimal.MaxValue as the missing-value marker on the Decimal side and NaN on the Double side. The
''' unit instances are shared fields built on first use of the nested Unit class.
''' </summary>
Public Class SpecificConsumptionRefrigeration : Inherits AMeasure
    Public Const Denotation As String = "Specific consumption refrigeration"

    Public Overrides ReadOnly Property GetBaseUnit() As AMeasure.Unit
        Get
            Return SpecificConsumptionRefrigeration.Unit.BaseUnit
        End Get
    End Property

    Sub New(ByVal Value As Decimal)
        ' A bare number is read as BHP/TR.
        Me.New(Value, SpecificConsumptionRefrigeration.Unit.BaseUnit)
    End Sub

    Sub New(ByVal Value As Decimal, ByVal Unit As SpecificConsumptionRefrigeration.Unit)
        MyBase.New(Value, Unit)
    End Sub

    Sub New(ByVal Copie As SpecificConsumptionRefrigeration)
        ' Keeps the source's unit as well as its number, so no conversion happens when copying.
        Me.New(Copie.Value, Copie.mobjCurrentUnit)
    End Sub

    Sub New()
        ' Defaults to zero BHP/TR.
        Me.New(0D)
    End Sub

    Sub New(ByVal Base As SpecificConsumptionRefrigeration, ByVal Proposed As SpecificConsumptionRefrigeration)
        MyBase.New(Base, Proposed)
    End Sub

    Public Overrides Function Clone() As Object
        ' Clone uses the copy constructor and refers to the same shared unit instance.
        Return New SpecificConsumptionRefrigeration(Me)
    End Function

#Region "Functions"
    Public Overloads Shared Function Convert(ByVal value As Decimal, ByVal From As SpecificConsumptionRefrigeration.Unit, ByVal [To] As SpecificConsumptionRefrigeration.Unit) As Decimal
        If From Is Nothing Or [To] Is Nothing Then
            ' Either unit missing gives Decimal.MaxValue rather than an exception.
            Return Decimal.MaxValue
        ElseIf From.Equals([To]) Then
            Return value
        Else
            ' Converts by building a measure in the source unit and indexing it with the target; 2
            ' BHP/TR read as kW/TR is 2 × 0.7456998713570780925763870154 =
            ' 1.4913997427141561851527740308.
            Return (New SpecificConsumptionRefrigeration(value, From))([To])
        End If
    End Function
    Public Overloads Shared Function Convert(ByVal value As Double, ByVal From As SpecificConsumptionRefrigeration.Unit, ByVal [To] As SpecificConsumptionRefrigeration.Unit) As Double
        If From Is Nothing Or [To] Is Nothing Then
            ' A missing unit yields Decimal.MaxValue widened to Double here, not NaN.
            Return Decimal.MaxValue
        ElseIf From.Equals([To]) Then
            Return value
        Else
            Dim decimalValue As Decimal
            If Double.IsNaN(value) Then
                ' NaN is mapped to the Decimal.MaxValue marker; CDec throws OverflowException for
                ' infinities and values outside the Decimal range.
                decimalValue = Decimal.MaxValue
            Else
                decimalValue = CDec(value)
            End If
            Dim d As New SpecificConsumptionRefrigeration(decimalValue, From)
            ' The marker is returned as NaN, so NaN in gives NaN out.
            If d.Value = Decimal.MaxValue Then
                Return Double.NaN
            Else
                Return CDbl(d([To]))
            End If
        End If
    End Function
#End Region

#Region "Unit"
    Public MustInherit Class Unit : Inherits AMeasure.Unit
        Public Const DEFAULT_UNITS_LIST_INDEX As Integer = 0
        Public Shared BHPPerTR As SpecificConsumptionRefrigeration.Unit = New mBHPPerTR()
        Public Shared KWPerTR As SpecificConsumptionRefrigeration.Unit = New mKWPerTR()
        Public Shared KWPerKW As SpecificConsumptionRefrigeration.Unit = New mKWPerKW()
        ''' <summary>
        ''' Must follow the three unit fields, because shared initializers run in text order and an
        ''' earlier BaseUnit would be Nothing.
        ''' </summary>
        Public Shared BaseUnit As SpecificConsumptionRefrigeration.Unit = SpecificConsumptionRefrigeration.Unit.BHPPerTR
        Private Const BHP_PER_TR_TO_KW_PER_TR As Decimal = 0.7456998713570780925763870154D
        ''' <summary>
        ''' Both factors start from BHP/TR, so kW/TR to kW/kW goes through the base: 1 kW/TR ÷
        ''' 0.7457 ≈ 1.341 BHP/TR, then × 0.2120 ≈ 0.2843 kW/kW.
        ''' </summary>
        Private Const BHP_PER_TR_TO_KW_PER_KW As Decimal = 0.2120024734268173017194668285D

        Private Sub New(ByVal Symbol As String, ByVal Denotation As String)
            MyBase.New(Symbol, Denotation)
        End Sub

        Public Overrides ReadOnly Property AllUnits() As System.Collections.Generic.IEnumerable(Of Units.IUnit)
            Get
                Return New System.Collections.Generic.List(Of Units.IUnit) From {Unit.BHPPerTR, Unit.KWPerTR, Unit.KWPerKW}
            End Get
        End Property

        Default Public Overrides ReadOnly Property Grouping(ByVal Index As System.Int32) As System.Collections.Generic.IEnumerable(Of Units.IUnit)
            Get
                Dim lstResultat As New System.Collections.Generic.List(Of Units.IUnit)
                ' Index 1 builds a list in the same order as AllUnits, and every other index,
                ' including 0 and negatives, returns AllUnits, so all indexes give the same three
                ' units.
                Select Case Index
                    Case 1
                        With lstResultat
                            .Add(Unit.BHPPerTR)
                            .Add(Unit.KWPerTR)
                            .Add(Unit.KWPerKW)
                        End With
                    Case Else
                        lstResultat = Me.AllUnits
                End Select
                Return lstResultat
            End Get
        End Property

        Protected Class mBHPPerTR : Inherits Unit
            Sub New()
                MyBase.New("BHP/TR", "Break horse power per ton of refrigeration")
            End Sub
            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property

            Public Overrides Function FromBaseUnit(ByVal Value As System.Decimal) As System.Decimal
                ' Identity in both directions, because BHP/TR is the base unit.
                Return Value
            End Function

            Public Overrides Function ToBaseUnit(ByVal Value As System.Decimal) As System.Decimal
                Return Value
            End Function
        End Class
        Protected Class mKWPerTR : Inherits Unit
            Sub New()
                MyBase.New("kW/TR", "KiloWatt per ton of refrigeration")
            End Sub
            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overrides Function FromBaseUnit(ByVal Value As System.Decimal) As System.Decimal
                ' 1 BHP/TR becomes about 0.7457 kW/TR; ToBaseUnit divides by the same factor to
                ' come back.
                Return Value * Unit.BHP_PER_TR_TO_KW_PER_TR
            End Function

            Public Overrides Function ToBaseUnit(ByVal Value As System.Decimal) As System.Decimal
                Return Value / Unit.BHP_PER_TR_TO_KW_PER_TR
            End Function
        End Class
        Protected Class mKWPerKW : Inherits Unit
            Sub New()
                MyBase.New("kW/kW", "Kilowatt per kilowatt")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overrides Function FromBaseUnit(ByVal Value As System.Decimal) As System.Decimal
                Return Value * Unit.BHP_PER_TR_TO_KW_PER_KW
            End Function

            Public Overrides Function ToBaseUnit(ByVal Value As System.Decimal) As System.Decimal
                Return Value / Unit.BHP_PER_TR_TO_KW_PER_KW
            End Function
        End Class
    End Class

#End Region
End Class

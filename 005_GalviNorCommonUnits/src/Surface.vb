' Models an area as an AMeasure whose units are square metre, square foot, square centimetre and
' square inch, with square metre as the base unit. Each nested Unit singleton converts amounts to
' and from square metres through ToBaseUnit and FromBaseUnit. The instance holds its amount in
' base-unit form (mdecValueBaseUnit) together with its current unit. Add, Substract, the operators
' and Convert always build new Surface instances, and bad input comes back as an instance holding
' UnitUtil.INVALID_NUMBER. ToSurfaceCostUnit pairs three of the area units with their per-area
' price units in SurfaceCost.
Option Strict On
Option Explicit On

Public Class Surface
    Inherits AMeasure

    Public Const Denotation As String = "Surface"

#Region "Constructors"

    ''' <summary>
    ''' Without a unit the value is taken in the base unit, so New Surface(5) means 5 m².
    ''' </summary>
    Public Sub New(Value As Decimal)
        Me.New(Value, Surface.Unit.BaseUnit)
    End Sub

    Public Sub New(Value As Decimal, Unit As Surface.Unit)
        MyBase.New(Value, Unit)
    End Sub

    ''' <summary>
    ''' Passes the copy's Value together with its current unit, so the new instance keeps the same
    ''' unit as the source rather than falling back to square metres.
    ''' </summary>
    Public Sub New(Copie As Surface)
        Me.New(Copie.Value, CType(Copie.mobjCurrentUnit, Surface.Unit))
    End Sub

    ''' <summary>
    ''' An empty Surface is zero in the base unit.
    ''' </summary>
    Public Sub New()
        Me.New(0)
    End Sub

    Public Sub New(Base As Surface, Proposed As Surface)
        MyBase.New(Base, Proposed)
    End Sub

    ''' <summary>
    ''' Cloning goes through the copy constructor, so the clone keeps the source's unit.
    ''' </summary>
    Public Overloads Overrides Function Clone() As Object
        Return New Surface(Me)
    End Function

    ''' <summary>
    ''' Builds the invalid marker value that Add and Substract also return; UnitUtil.AreValidNumbers
    ''' detects it in later arithmetic.
    ''' </summary>
    Public Shared Function Null() As Surface
        Return New Surface(CDec(UnitUtil.INVALID_NUMBER))
    End Function

#End Region

#Region "Properties"

    Public Overrides ReadOnly Property GetBaseUnit As AMeasure.Unit
        Get
            Return Unit.BaseUnit
        End Get
    End Property

#End Region

#Region "Shared Functin"

    ''' <summary>
    ''' Shadows hides rather than overrides, so this version only runs when the static type is
    ''' Surface. Two surfaces are equal only if both the base amount and the current unit match, so
    ''' 1 m² and 10.76 ft² compare unequal even though they hold the same area.
    ''' </summary>
    Public Shadows Function Equals(value As Object) As Boolean
        If value Is Nothing Then
            Return False
        End If

        If Not (TypeOf value Is Surface) Then
            Return False
        End If

        Dim propmts As Surface = CType(value, Surface)

        If Not Me.mdecValueBaseUnit.Equals(propmts.mdecValueBaseUnit) Then Return False
        If Not Me.mobjCurrentUnit.Equals(propmts.mobjCurrentUnit) Then Return False

        Return True
    End Function

    ''' <summary>
    ''' The call is made on value1, so a Nothing left operand raises NullReferenceException, while a
    ''' Nothing right operand produces the invalid result from Add.
    ''' </summary>
    Public Shared Operator +(value1 As Surface, value2 As Surface) As Surface
        Return value1.Add(value2)
    End Operator

    Public Shared Operator -(value1 As Surface, value2 As Surface) As Surface
        Return value1.Substract(value2)
    End Operator

    ''' <summary>
    ''' The result keeps the left operand's unit, and both operands are read through Item in that
    ''' unit. For example, 1 m² plus 10.76 ft² gives 2 m², because 10.76 ft² divided by 10.76 is 1
    ''' m². If either operand is Nothing or invalid, the result is an invalid Surface in the base
    ''' unit.
    ''' </summary>
    Public Function Add(value As Surface) As Surface
        If value Is Nothing Then Return New Surface(CDec(UnitUtil.INVALID_NUMBER))
        If Not UnitUtil.AreValidNumbers(Me.mdecValueBaseUnit, value.mdecValueBaseUnit) Then Return New Surface(CDec(UnitUtil.INVALID_NUMBER))
        Return New Surface(Me.Item(Me.mobjCurrentUnit) + value.Item(Me.mobjCurrentUnit), CType(Me.mobjCurrentUnit, Surface.Unit))
    End Function

    ''' <summary>
    ''' This works like Add, but the right operand is subtracted in the left operand's unit.
    ''' </summary>
    Public Function Substract(value As Surface) As Surface
        If value Is Nothing Then Return New Surface(CDec(UnitUtil.INVALID_NUMBER))
        If Not UnitUtil.AreValidNumbers(Me.mdecValueBaseUnit, value.mdecValueBaseUnit) Then Return New Surface(CDec(UnitUtil.INVALID_NUMBER))
        Return New Surface(Me.Item(Me.mobjCurrentUnit) - value.Item(Me.mobjCurrentUnit), CType(Me.mobjCurrentUnit, Surface.Unit))
    End Function

    ''' <summary>
    ''' The match is on the Symbol strings. Square inch has no price counterpart, so it reaches the
    ''' Else branch and throws.
    ''' </summary>
    Public Shared Function ToSurfaceCostUnit(SurfaceUnit As Surface.Unit) As SurfaceCost.Unit
        Select Case SurfaceUnit.Symbol
            Case Surface.Unit.SquareMetre.Symbol : Return SurfaceCost.Unit.DollarPerSquareMetre
            Case Surface.Unit.SquareCentimetre.Symbol : Return SurfaceCost.Unit.DollarPerSquareCentimetre
            Case Surface.Unit.SquareFeet.Symbol : Return SurfaceCost.Unit.DollarPerSquareFeet
            Case Else
                Throw New InvalidOperationException("SurfaceUnit cannot be converter to SurfaceCostUnit please verify converter.")
        End Select

    End Function

    ''' <summary>
    ''' A Nothing unit returns the invalid marker. When both units are the same, the value is
    ''' returned unchanged without building a Surface.
    ''' </summary>
    Public Shared Function Convert(value As Decimal, From As Surface.Unit, [To] As Surface.Unit) As Decimal
        If From Is Nothing Or [To] Is Nothing Then Return UnitUtil.INVALID_NUMBER
        If From.Equals([To]) Then Return value

        Dim _In = New Surface(value, From)
        Return _In.Item([To])
    End Function

    ''' <summary>
    ''' Unlike the Decimal overload, a Nothing unit returns DOUBLE_INVALID_NUMBER, not NaN. A
    ''' same-unit call returns the input, NaN included, before any Decimal conversion.
    ''' </summary>
    Public Shared Function Convert(value As Double, From As Surface.Unit, [To] As Surface.Unit) As Double
        If From Is Nothing Or [To] Is Nothing Then Return UnitUtil.DOUBLE_INVALID_NUMBER
        If From.Equals([To]) Then Return value

        ' NaN has no Decimal form, so it is mapped to the invalid marker. New Decimal throws
        ' OverflowException for infinities and for magnitudes beyond Decimal's range.
        Dim _value As Decimal = If(Double.IsNaN(value), UnitUtil.INVALID_NUMBER, New Decimal(value))
        Dim _In = New Surface(_value, From)
        ' An input that was NaN leaves the measure holding the invalid marker, so the caller
        ' receives NaN back.
        If (_In.Value = UnitUtil.INVALID_NUMBER) Then Return Double.NaN
        Return CType(_In.Item([To]), Double)
    End Function

#End Region

#Region "Unit Nested class"

    ''' <summary>
    ''' The constructors are Private, so only the nested unit classes can derive from Unit, and the
    ''' four shared singletons are the only instances.
    ''' </summary>
    Public MustInherit Class Unit
        Inherits AMeasure.Unit

        Public Const DEFAULT_UNITS_LIST_INDEX As Int32 = 0
        Private Const STR_SQUARE_FEET As Int32 = 11060

        ''' <summary>
        ''' Shared initializers run in source order, so these singletons are created before BaseUnit
        ''' reads SquareMetre. If BaseUnit came first, it would be Nothing.
        ''' </summary>
        Public Shared SquareMetre As Surface.Unit = New mSquareMetre()
        Public Shared SquareFeet As Surface.Unit = New mSquareFeet()
        Public Shared SquareCentimetre As Surface.Unit = New mSquareCentimetre()
        Public Shared SquareInch As Surface.Unit = New mSquareInch()

        Public Shared BaseUnit As Unit = SquareMetre
        Private Const SQUAREMETRE_TO_SQUARECENTIMETRE As Decimal = 10000D
        ''' <summary>
        ''' One square metre counts as 10.76 ft² here, so every foot conversion scales by this
        ''' factor.
        ''' </summary>
        Private Const SQUAREMETRE_TO_SQUAREFEET As Decimal = 10.76D
        Private Const SQUAREMETRE_TO_SQUAREINCH As Decimal = 1550.0031000062D

        Private Sub New(Symbol As String, Denotation As String)
            MyBase.New(Symbol, Denotation)
        End Sub
        Private Sub New(SymbolIndex As Int32, Denotation As String)
            MyBase.New(SymbolIndex, Denotation)
        End Sub

        ''' <summary>
        ''' A new list is built on each call, so callers may change it without affecting other
        ''' callers.
        ''' </summary>
        Public Overrides ReadOnly Property AllUnits As IEnumerable(Of IUnit)
            Get
                Return New List(Of IUnit) From {SquareMetre, SquareFeet, SquareCentimetre, SquareInch}
            End Get
        End Property

        ''' <summary>
        ''' Index 1 yields only square metre and square foot. Every other index, including 0 and
        ''' negative values, returns the full AllUnits list.
        ''' </summary>
        Public Overrides ReadOnly Property Grouping(Index As Int32) As IEnumerable(Of IUnit)
            Get
                Dim List As New List(Of IUnit)()
                Select Case Index
                    Case 1 : List.Add(SquareMetre) : List.Add(SquareFeet)
                    Case Else : Return AllUnits
                End Select
                Return List
            End Get
        End Property

        Protected Class mSquareMetre
            Inherits Surface.Unit

            Public Sub New()
                MyBase.New("m²", "square metre")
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
        Protected Class mSquareFeet
            Inherits Surface.Unit
            Public Sub New()
                ' The symbol comes from the base constructor's integer-index overload, whereas the
                ' other units pass a literal symbol string.
                MyBase.New(STR_SQUARE_FEET, "square feet")
            End Sub
            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property

            ''' <summary>
            ''' For example, 2 m² becomes 21.52 ft², and ToBaseUnit divides by the same factor to go
            ''' back.
            ''' </summary>
            Public Overrides Function FromBaseUnit(Value As Decimal) As Decimal
                Return Value * SQUAREMETRE_TO_SQUAREFEET
            End Function

            Public Overrides Function ToBaseUnit(Value As Decimal) As Decimal
                Return Value / SQUAREMETRE_TO_SQUAREFEET
            End Function

        End Class
        Protected Class mSquareInch
            Inherits Surface.Unit

            Public Sub New()
                MyBase.New("in²", "square inch")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property

            Public Overrides Function FromBaseUnit(Value As Decimal) As Decimal
                ' For example, 1 m² becomes 1550.0031000062 in².
                Return Value * SQUAREMETRE_TO_SQUAREINCH
            End Function

            Public Overrides Function ToBaseUnit(Value As Decimal) As Decimal
                Return Value / SQUAREMETRE_TO_SQUAREINCH
            End Function

        End Class
        Protected Class mSquareCentimetre
            Inherits Surface.Unit

            Public Sub New()
                MyBase.New("cm²", "square centimetre")
            End Sub
            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overrides Function FromBaseUnit(Value As Decimal) As Decimal
                ' For example, 0.5 m² becomes 5000 cm²; ToBaseUnit divides by 10000 to return.
                Return Value * SQUAREMETRE_TO_SQUARECENTIMETRE
            End Function

            Public Overrides Function ToBaseUnit(Value As Decimal) As Decimal
                Return Value / SQUAREMETRE_TO_SQUARECENTIMETRE
            End Function

        End Class

    End Class

#End Region

End Class

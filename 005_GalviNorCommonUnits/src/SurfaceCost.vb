' Models a price per unit of area as an AMeasure, with dollars per square metre as the base unit
' and per-foot and per-centimetre variants. Because a price per area falls as the area unit grows,
' each unit's conversion factor is the inverse of the matching Surface factor. DivideTotalCost
' turns a total cost and a Surface into a price in the per-area unit that matches the surface's
' current unit. ToSurfaceUnit maps the other way, and together with Surface.ToSurfaceCostUnit it
' pairs exactly three units. Arithmetic and Convert return new instances, and invalid input yields
' an instance holding UnitUtil.INVALID_NUMBER.
Option Strict On
Option Explicit On

Public Class SurfaceCost
    Inherits AMeasure

    Public Const Denotation As String = "SurfaceCost"

#Region "Constructors"

    ''' <summary>
    ''' A value given without a unit is read as dollars per square metre.
    ''' </summary>
    Public Sub New(Value As Decimal)
        Me.New(Value, SurfaceCost.Unit.BaseUnit)
    End Sub

    Public Sub New(Value As Decimal, Unit As SurfaceCost.Unit)
        MyBase.New(Value, Unit)
    End Sub

    ''' <summary>
    ''' The copy keeps the source's current unit, because Value is passed with that same unit.
    ''' </summary>
    Public Sub New(Copie As SurfaceCost)
        Me.New(Copie.Value, CType(Copie.mobjCurrentUnit, SurfaceCost.Unit))
    End Sub

    Public Sub New()
        Me.New(0)
    End Sub

    Public Sub New(Base As SurfaceCost, Proposed As SurfaceCost)
        MyBase.New(Base, Proposed)
    End Sub

    ''' <summary>
    ''' Clone relies on the copy constructor, so unit and value carry over.
    ''' </summary>
    Public Overloads Overrides Function Clone() As Object
        Return New SurfaceCost(Me)
    End Function

    ''' <summary>
    ''' Produces the invalid marker instance that Add, Substract and DivideTotalCost return on bad
    ''' input.
    ''' </summary>
    Public Shared Function Null() As SurfaceCost
        Return New SurfaceCost(CDec(UnitUtil.INVALID_NUMBER))
    End Function

#End Region

#Region "Properties"

    Public Overrides ReadOnly Property GetBaseUnit As AMeasure.Unit
        Get
            Return Unit.BaseUnit
        End Get
    End Property

#End Region

#Region "Shared Function"

    ''' <summary>
    ''' This is hidden with Shadows, not overridden, so a call through an Object or AMeasure
    ''' reference does not reach it. Equality needs the same base amount and the same current unit,
    ''' so 10.76 $/m² and 1 $/ft² are not equal.
    ''' </summary>
    Public Shadows Function Equals(value As Object) As Boolean
        If value Is Nothing Then
            Return False
        End If

        If Not (TypeOf value Is SurfaceCost) Then
            Return False
        End If

        Dim propmts As SurfaceCost = CType(value, SurfaceCost)

        If Not Me.mdecValueBaseUnit.Equals(propmts.mdecValueBaseUnit) Then Return False
        If Not Me.mobjCurrentUnit.Equals(propmts.mobjCurrentUnit) Then Return False

        Return True
    End Function

    ''' <summary>
    ''' Because Add is called on value1, a Nothing left operand throws NullReferenceException.
    ''' </summary>
    Public Shared Operator +(value1 As SurfaceCost, value2 As SurfaceCost) As SurfaceCost
        Return value1.Add(value2)
    End Operator

    Public Shared Operator -(value1 As SurfaceCost, value2 As SurfaceCost) As SurfaceCost
        Return value1.Substract(value2)
    End Operator

    ''' <summary>
    ''' The sum is expressed in the left operand's unit. For example, 10 $/m² plus 1 $/ft² reads the
    ''' foot price as 10.76 $/m² and gives 20.76 $/m². A Nothing or invalid operand yields an
    ''' invalid result.
    ''' </summary>
    Public Function Add(value As SurfaceCost) As SurfaceCost
        If value Is Nothing Then Return New SurfaceCost(CDec(UnitUtil.INVALID_NUMBER))
        If Not UnitUtil.AreValidNumbers(Me.mdecValueBaseUnit, value.mdecValueBaseUnit) Then Return New SurfaceCost(CDec(UnitUtil.INVALID_NUMBER))
        Return New SurfaceCost(Me.Item(Me.mobjCurrentUnit) + value.Item(Me.mobjCurrentUnit), CType(Me.mobjCurrentUnit, SurfaceCost.Unit))
    End Function

    ''' <summary>
    ''' This mirrors Add, but subtracts the right operand after reading it in the left operand's
    ''' unit.
    ''' </summary>
    Public Function Substract(value As SurfaceCost) As SurfaceCost
        If value Is Nothing Then Return New SurfaceCost(CDec(UnitUtil.INVALID_NUMBER))
        If Not UnitUtil.AreValidNumbers(Me.mdecValueBaseUnit, value.mdecValueBaseUnit) Then Return New SurfaceCost(CDec(UnitUtil.INVALID_NUMBER))
        Return New SurfaceCost(Me.Item(Me.mobjCurrentUnit) - value.Item(Me.mobjCurrentUnit), CType(Me.mobjCurrentUnit, SurfaceCost.Unit))
    End Function

    ''' <summary>
    ''' The parameter named surface hides the Surface type inside the body, since Visual Basic names
    ''' are case-insensitive. That is why the cases spell out GalviNor.Common.Units.Surface and
    ''' Units.Surface. An invalid total or a Nothing surface returns an invalid price in $/m².
    ''' </summary>
    Public Shared Function DivideTotalCost(totalCost As Decimal, surface As surface) As SurfaceCost
        If UnitUtil.IsValidNumber(totalCost) = False Then Return New SurfaceCost(CDec(UnitUtil.INVALID_NUMBER), SurfaceCost.Unit.DollarPerSquareMetre)
        If surface Is Nothing Then Return New SurfaceCost(CDec(UnitUtil.INVALID_NUMBER), SurfaceCost.Unit.DollarPerSquareMetre)

        ' The price unit follows the surface's current unit. For example, 500 over 20 m² gives 25
        ' $/m², and 500 over 200 ft² gives 2.5 $/ft². A zero area makes the Decimal division throw
        ' DivideByZeroException.
        Select Case surface.CurrentUnitSymbol
            Case GalviNor.Common.Units.Surface.Unit.SquareMetre.Symbol
                Dim _new = totalCost / surface.Item(Units.Surface.Unit.SquareMetre)
                Return New SurfaceCost(_new, SurfaceCost.Unit.DollarPerSquareMetre)
            Case GalviNor.Common.Units.Surface.Unit.SquareCentimetre.Symbol
                Dim _new = totalCost / surface.Item(Units.Surface.Unit.SquareCentimetre)
                Return New SurfaceCost(_new, SurfaceCost.Unit.DollarPerSquareCentimetre)
            Case GalviNor.Common.Units.Surface.Unit.SquareFeet.Symbol
                Dim _new = totalCost / surface.Item(Units.Surface.Unit.SquareFeet)
                Return New SurfaceCost(_new, SurfaceCost.Unit.DollarPerSquareFeet)
            ' A surface held in square inches falls through to this branch and throws.
            Case Else
                Throw New InvalidOperationException("Surface unit is missing in surfacecost multiply function.")
        End Select

    End Function

    ''' <summary>
    ''' This is the reverse of Surface.ToSurfaceCostUnit, matched by Symbol. Any unit outside the
    ''' three pairs throws.
    ''' </summary>
    Public Shared Function ToSurfaceUnit(SurfaceCostUnit As SurfaceCost.Unit) As Surface.Unit

        Select Case SurfaceCostUnit.Symbol
            Case SurfaceCost.Unit.DollarPerSquareMetre.Symbol : Return Surface.Unit.SquareMetre
            Case SurfaceCost.Unit.DollarPerSquareCentimetre.Symbol : Return Surface.Unit.SquareCentimetre
            Case SurfaceCost.Unit.DollarPerSquareFeet.Symbol : Return Surface.Unit.SquareFeet
            Case Else
                Throw New InvalidOperationException("Unit is missing from SurfaceUnit converter.")
        End Select

    End Function

    ''' <summary>
    ''' A Nothing unit gives the invalid marker, and identical units return the value untouched.
    ''' </summary>
    Public Shared Function Convert(value As Decimal, From As SurfaceCost.Unit, [To] As SurfaceCost.Unit) As Decimal
        If From Is Nothing Or [To] Is Nothing Then Return UnitUtil.INVALID_NUMBER
        If From.Equals([To]) Then Return value

        Dim _In = New SurfaceCost(value, From)
        Return _In.Item([To])
    End Function

    ''' <summary>
    ''' A Nothing unit returns DOUBLE_INVALID_NUMBER, while a NaN input comes back as NaN. A
    ''' same-unit call skips the Decimal conversion entirely.
    ''' </summary>
    Public Shared Function Convert(value As Double, From As SurfaceCost.Unit, [To] As SurfaceCost.Unit) As Double
        If From Is Nothing Or [To] Is Nothing Then Return UnitUtil.DOUBLE_INVALID_NUMBER
        If From.Equals([To]) Then Return value

        ' NaN becomes the invalid marker because Decimal cannot hold it. An infinite input, or one
        ' too large for Decimal, makes New Decimal throw OverflowException.
        Dim _value As Decimal = If(Double.IsNaN(value), UnitUtil.INVALID_NUMBER, New Decimal(value))
        Dim _In = New SurfaceCost(_value, From)
        If (_In.Value = UnitUtil.INVALID_NUMBER) Then Return Double.NaN
        Return CType(_In.Item([To]), Double)
    End Function

#End Region

#Region "Unit Nested class"

    ''' <summary>
    ''' Only the nested unit classes can derive, because the constructors below are Private. The
    ''' three shared fields are therefore the complete set of price units.
    ''' </summary>
    Public MustInherit Class Unit
        Inherits AMeasure.Unit

        Public Const DEFAULT_UNITS_LIST_INDEX As Int32 = 0
        Private Const STR_DOLLAR_PER_SQUARE_FEET As Int32 = 11061

        ''' <summary>
        ''' Shared fields initialise in declaration order, so these come before BaseUnit reads
        ''' DollarPerSquareMetre.
        ''' </summary>
        Public Shared DollarPerSquareMetre As SurfaceCost.Unit = New mDollarPerSquareMetre()
        Public Shared DollarPerSquareFeet As SurfaceCost.Unit = New mDollarPerSquareFeet()
        Public Shared DollarPerSquareCentimetre As SurfaceCost.Unit = New mDollarPerSquareCentimetre()

        Public Shared BaseUnit As Unit = DollarPerSquareMetre
        Private Const SQUAREMETRE_TO_SQUARECENTIMETRE As Decimal = 10000D
        ''' <summary>
        ''' These area factors are the same values as in Surface.Unit, but the price units apply
        ''' them inversely.
        ''' </summary>
        Private Const SQUAREMETRE_TO_SQUAREFEET As Decimal = 10.76D

        Public Overrides ReadOnly Property AllUnits As IEnumerable(Of IUnit)
            Get
                ' A fresh list on every call keeps the shared singletons from being removed by a
                ' caller.
                Return New List(Of IUnit) From {DollarPerSquareMetre, DollarPerSquareFeet, DollarPerSquareCentimetre}
            End Get
        End Property

        ''' <summary>
        ''' Index 1 gives only the metre and foot prices. Any other index returns all three units.
        ''' </summary>
        Public Overrides ReadOnly Property Grouping(Index As Int32) As IEnumerable(Of IUnit)
            Get
                Dim List As New List(Of IUnit)()
                Select Case Index
                    Case 1 : List.Add(DollarPerSquareMetre) : List.Add(DollarPerSquareFeet)
                    Case Else : Return AllUnits
                End Select
                Return List
            End Get
        End Property

        Private Sub New(Symbol As String, Denotation As String)
            MyBase.New(Symbol, Denotation)
        End Sub
        Private Sub New(SymbolIndex As Int32, Denotation As String)
            MyBase.New(SymbolIndex, Denotation)
        End Sub

        Protected Class mDollarPerSquareMetre
            Inherits SurfaceCost.Unit

            Public Sub New()
                MyBase.New("$/m²", "square metre")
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
        Protected Class mDollarPerSquareFeet
            Inherits SurfaceCost.Unit
            Public Sub New()
                ' The symbol is supplied through the integer-index constructor overload, unlike
                ' the metre and centimetre units, which pass literal symbols.
                MyBase.New(STR_DOLLAR_PER_SQUARE_FEET, "square feet")
            End Sub
            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property

            Public Overrides Function FromBaseUnit(Value As Decimal) As Decimal
                ' Dividing by 10.76 turns 10.76 $/m² into 1 $/ft², because each square foot is a
                ' smaller share of a square metre. ToBaseUnit multiplies by 10.76 to go back.
                Return Value / SQUAREMETRE_TO_SQUAREFEET
            End Function

            Public Overrides Function ToBaseUnit(Value As Decimal) As Decimal
                Return Value * SQUAREMETRE_TO_SQUAREFEET
            End Function

        End Class
        Protected Class mDollarPerSquareCentimetre
            Inherits SurfaceCost.Unit

            Public Sub New()
                MyBase.New("$/cm²", "square centimetre")
            End Sub
            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            Public Overrides Function FromBaseUnit(Value As Decimal) As Decimal
                ' For example, 10000 $/m² becomes 1 $/cm², and ToBaseUnit multiplies by 10000 to
                ' return.
                Return Value / SQUAREMETRE_TO_SQUARECENTIMETRE
            End Function

            Public Overrides Function ToBaseUnit(Value As Decimal) As Decimal
                Return Value * SQUAREMETRE_TO_SQUARECENTIMETRE
            End Function

        End Class

    End Class

#End Region

End Class

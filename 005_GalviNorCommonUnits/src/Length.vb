''' <summary>
''' Length with the millimetre as base unit, plus centimetre, metre, inch and foot.
''' </summary>
Public Class Length
    Inherits AMeasure

    Public Const Denotation As String = "Length"
    Public MustInherit Class Unit
        Inherits AMeasure.Unit

        ''' <summary>
        ''' These are IDs for language resources rather than symbol text. Language.GetString looks
        ''' them up as keys STR_150 and STR_151, so renumbering them needs matching resource keys.
        ''' </summary>
        Private Const STR_INCH As Integer = 150
        Private Const STR_FOOT As Integer = 151

        Public Shared Millimetre As Unit = New mMillimetre
        Public Shared Centimetre As Unit = New mCentimetre
        Public Shared Metre As Unit = New mMetre
        Public Shared Inch As Unit = New mInches
        Public Shared Foot As Unit = New mFoot
        ''' <summary>
        ''' This must follow Millimetre. Shared fields initialize top to bottom, so a BaseUnit
        ''' declared earlier would be Nothing.
        ''' </summary>
        Public Shared BaseUnit As Unit = Millimetre
        Private Const MILLIMETRE_IN_METRE As Decimal = 1000
        Private Const MILLIMETRE_IN_CENTIMETRE As Decimal = 10
        ''' <summary>
        ''' Exact definitions: 1 in = 25.4 mm, and 1 ft = 12 in = 304.8 mm.
        ''' </summary>
        Private Const MILLIMETRE_IN_INCH As Decimal = 25.4D
        Private Const MILLIMETRE_IN_FOOT As Decimal = 304.8D
        Private Sub New(ByVal Symbol As String, ByVal Denotation As String)
            MyBase.New(Symbol, Denotation)
        End Sub
        Private Sub New(ByVal SymbolIndex As Integer, ByVal Denotation As String)
            MyBase.New(SymbolIndex, Denotation)
        End Sub
        Protected Class mMillimetre
            Inherits Unit
            Public Sub New()
                MyBase.New("mm", "Millimetre")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            ''' <summary> Convert from base unit to this particular unit </summary>
            ''' <param name="Value">Value in the units of the current instance.</param>
            ''' <returns>Value in the equivalent Millimetre.</returns>
            ''' <remarks>Must be overriden in inherited classes.</remarks>
            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value
            End Function

            ''' <summary> Convert from this particlurar unit to base units </summary>
            ''' <param name="Value">Value in the units of the current instance.</param>
            ''' <returns>Value in the equivalent Millimetre.</returns>
            ''' <remarks>Must be overriden in inherited classes.</remarks>
            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value
            End Function
        End Class
        Protected Class mCentimetre
            Inherits Unit
            Public Sub New()
                MyBase.New("cm", "Centimetre")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            ''' <summary> Convert from base unit to this particular unit </summary>
            ''' <param name="Value">Value in the units of the current instance.</param>
            ''' <returns>Value in the equivalent Millimetre.</returns>
            ''' <remarks>Must be overriden in inherited classes.</remarks>
            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                ' Converting from base to cm divides: 250 mm / 10 = 25 cm, and ToBaseUnit
                ' multiplies back.
                Return Value / MILLIMETRE_IN_CENTIMETRE
            End Function

            ''' <summary> Convert from this particlurar unit to base units </summary>
            ''' <param name="Value">Value in the units of the current instance.</param>
            ''' <returns>Value in the equivalent Millimetre.</returns>
            ''' <remarks>Must be overriden in inherited classes.</remarks>
            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value * MILLIMETRE_IN_CENTIMETRE
            End Function
        End Class
        Protected Class mMetre
            Inherits Unit
            Public Sub New()
                MyBase.New("m", "Metre")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            ''' <summary> Convert from base unit to this particular unit </summary>
            ''' <param name="Value">Value in the units of the current instance.</param>
            ''' <returns>Value in the equivalent Millimetre.</returns>
            ''' <remarks>Must be overriden in inherited classes.</remarks>
            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                ' 2500 mm / 1000 = 2.5 m.
                Return Value / MILLIMETRE_IN_METRE
            End Function

            ''' <summary> Convert from this particlurar unit to base units </summary>
            ''' <param name="Value">Value in the units of the current instance.</param>
            ''' <returns>Value in the equivalent Millimetre.</returns>
            ''' <remarks>Must be overriden in inherited classes.</remarks>
            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value * MILLIMETRE_IN_METRE
            End Function
        End Class
        Protected Class mInches
            Inherits Unit
            Public Sub New()
                MyBase.New(STR_INCH, "Inches")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property

            ''' <summary> Convert from base unit to this particular unit </summary>
            ''' <param name="Value">Value in the units of the current instance.</param>
            ''' <returns>Value in the equivalent Millimetre.</returns>
            ''' <remarks>Must be overriden in inherited classes.</remarks>
            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                ' 50.8 mm / 25.4 = 2 in. When the division is not exact it is rounded to Decimal
                ' precision, e.g. 1 mm ≈ 0.0393700787… in.
                Return Value / MILLIMETRE_IN_INCH
            End Function

            ''' <summary> Convert from this particlurar unit to base units </summary>
            ''' <param name="Value">Value in the units of the current instance.</param>
            ''' <returns>Value in the equivalent Millimetre.</returns>
            ''' <remarks>Must be overriden in inherited classes.</remarks>
            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                ' 2 in × 25.4 = 50.8 mm. A value above Decimal.MaxValue / 25.4 throws
                ' OverflowException.
                Return Value * MILLIMETRE_IN_INCH
            End Function
        End Class
        Protected Class mFoot
            Inherits Unit
            Public Sub New()
                MyBase.New(STR_FOOT, "Foot")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property

            ''' <summary> Convert from base unit to this particular unit </summary>
            ''' <param name="Value">Value in the units of the current instance.</param>
            ''' <returns>Value in the equivalent Millimetre.</returns>
            ''' <remarks>Must be overriden in inherited classes.</remarks>
            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                ' 609.6 mm / 304.8 = 2 ft.
                Return Value / MILLIMETRE_IN_FOOT
            End Function

            ''' <summary> Convert from this particlurar unit to base units </summary>
            ''' <param name="Value">Value in the units of the current instance.</param>
            ''' <returns>Value in the equivalent Millimetre.</returns>
            ''' <remarks>Must be overriden in inherited classes.</remarks>
            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value * MILLIMETRE_IN_FOOT
            End Function
        End Class

        ''' <summary>Returns all units of that measurement system</summary>
        ''' <remarks>Must be overriden in inherited classes.</remarks>
        Public Overrides ReadOnly Property AllUnits() As System.Collections.Generic.IEnumerable(Of IUnit)
            Get
                ' A new list is built on each call, so callers may change it without touching the
                ' shared units. The order is metric first, then imperial.
                Return New Generic.List(Of IUnit) From {Millimetre, Centimetre, Metre, Inch, Foot}
            End Get
        End Property

        ''' <summary>Returns all units of a grouping or category for that measuremt system.</summary>
        ''' <remarks>Must be overriden in inherited classes.</remarks>
        Public Overrides ReadOnly Property Grouping(ByVal Index As Integer) As System.Collections.Generic.IEnumerable(Of IUnit)
            Get
                ' Only indexes 1 and 2 give narrowed subsets, each pairing metric with imperial
                ' units. Any other index, including 0 and negatives, returns all five units.
                Dim tmp As New Generic.List(Of IUnit)
                Select Case Index
                    Case 1
                        tmp.Add(Millimetre)
                        tmp.Add(Inch)
                    Case 2
                        tmp.Add(Millimetre)
                        tmp.Add(Metre)
                        tmp.Add(Inch)
                        tmp.Add(Foot)
                    Case Else
                        Return AllUnits
                End Select
                Return tmp

            End Get
        End Property
    End Class
#Region "Constructors"
    ''' <summary>
    ''' A bare number is taken as millimetres.
    ''' </summary>
    Public Sub New(ByVal value As Decimal)
        Me.New(value, Unit.BaseUnit)
    End Sub
    Public Sub New(ByVal Value As Decimal, ByVal Unit As Unit)
        MyBase.New(Value, Unit)
    End Sub
    ''' <summary>
    ''' Copies both value and unit, so the copy keeps the source unit.
    ''' </summary>
    Public Sub New(ByVal Copie As Length)
        Me.New(Copie.Value, Copie.mobjCurrentUnit)
    End Sub
    Public Sub New()
        Me.New(Value:=0)
    End Sub
#End Region

#Region "Operators"
    Public Overrides Function Clone() As Object
        Return New Length(Me)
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
    ''' Decimal.MaxValue marks a length with no value; the Double overload of Convert reports it as
    ''' NaN.
    ''' </summary>
    Public Shared Function Null() As Length
        Return New Length(Decimal.MaxValue)
    End Function
#End Region
#Region "Shared Methods"
    Public Shared Function Convert(ByVal value As Decimal, ByVal From As Length.Unit, ByVal [To] As Length.Unit) As Decimal
        ' A missing unit returns the Decimal.MaxValue sentinel, not an exception.
        If (From Is Nothing) Or ([To] Is Nothing) Then Return Decimal.MaxValue
        ' The same unit skips the base-unit round trip, so the value comes back unrounded.
        If (From.Equals([To])) Then Return value
        Dim mmValue As New Length(value, From)
        Return mmValue([To])
    End Function
    Public Shared Function Convert(ByVal value As Double, ByVal From As Length.Unit, ByVal [To] As Length.Unit) As Double
        ' This path returns about 7.9E+28, not NaN.
        If (From Is Nothing) Or ([To] Is Nothing) Then Return CDbl(Decimal.MaxValue)
        If (From.Equals([To])) Then Return value
        Dim tmp As Decimal
        ' Decimal has no NaN, so NaN maps to the MaxValue sentinel, because CDec alone would throw
        ' OverflowException. Infinity or a magnitude above about 7.9E+28 still throws here.
        If Double.IsNaN(value) Then
            tmp = Decimal.MaxValue
        Else
            tmp = CDec(value)
        End If
        Dim mmValue As New Length(tmp, From)
        ' The sentinel is returned as NaN rather than converted, so NaN in gives NaN out.
        If mmValue.Value = Decimal.MaxValue Then
            Return Double.NaN
        Else
            Return CDbl(mmValue([To]))
        End If
    End Function
#End Region
End Class

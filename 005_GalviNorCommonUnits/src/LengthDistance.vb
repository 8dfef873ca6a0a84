''' <summary>
''' Distance with the metre as base unit, unlike Length, which uses millimetres. The two classes
''' have separate unit objects, so a Length.Unit cannot be passed to this Convert.
''' </summary>
Public Class LengthDistance
    Inherits AMeasure

    Public Const Denotation As String = "LengthDistance"
    Public MustInherit Class Unit
        Inherits AMeasure.Unit

        Public Shared Millimetre As Unit = New mMillimetre
        Public Shared Centimetre As Unit = New mCentimetre
        Public Shared Metre As Unit = New mMetre
        Public Shared Kilometre As Unit = New mKilometre
        Public Shared Inch As Unit = New mInches
        Public Shared Foot As Unit = New mFoot
        Public Shared Mile As Unit = New mMile
        ''' <summary>
        ''' This must follow Metre. Shared fields initialize top to bottom, so a BaseUnit declared
        ''' earlier would be Nothing.
        ''' </summary>
        Public Shared BaseUnit As Unit = Metre
        Private Const KILOMETRE_TO_METRE As Decimal = 1000
        ''' <summary>
        ''' Metres in one mile: 2 mi × 1609.34 = 3218.68 m.
        ''' </summary>
        Private Const MILE_TO_METRE As Decimal = 1609.34D
        ''' <summary>
        ''' These four hold metres per unit, the inverse of Length's millimetres-per-unit constants:
        ''' 1 mm = 0.001 m.
        ''' </summary>
        Private Const METRE_IN_Millimetre As Decimal = 0.001D
        Private Const METRE_IN_CENTIMETRE As Decimal = 0.01D
        Private Const METRE_IN_INCH As Decimal = 0.0254D
        Private Const METRE_IN_FOOT As Decimal = 0.3048D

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
            ''' <returns>Value in the equivalent Metre.</returns>
            ''' <remarks>Must be overriden in inherited classes.</remarks>
            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                ' Dividing by 0.001 multiplies by 1000, so 1.5 m gives 1500 mm. A value above
                ' Decimal.MaxValue × 0.001 throws OverflowException, so a MaxValue sentinel cannot
                ' go to mm.
                Return Value / METRE_IN_Millimetre
            End Function

            ''' <summary> Convert from this particlurar unit to base units </summary>
            ''' <param name="Value">Value in the units of the current instance.</param>
            ''' <returns>Value in the equivalent Metre.</returns>
            ''' <remarks>Must be overriden in inherited classes.</remarks>
            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                ' 1500 mm × 0.001 = 1.5 m.
                Return Value * METRE_IN_Millimetre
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
            ''' <returns>Value in the equivalent Metre.</returns>
            ''' <remarks>Must be overriden in inherited classes.</remarks>
            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                ' 1.5 m / 0.01 = 150 cm. Values above Decimal.MaxValue / 100 overflow.
                Return Value / METRE_IN_CENTIMETRE
            End Function

            ''' <summary> Convert from this particlurar unit to base units </summary>
            ''' <param name="Value">Value in the units of the current instance.</param>
            ''' <returns>Value in the equivalent Metre.</returns>
            ''' <remarks>Must be overriden in inherited classes.</remarks>
            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value * METRE_IN_CENTIMETRE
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
            ''' <returns>Value in the equivalent Metre.</returns>
            ''' <remarks>Must be overriden in inherited classes.</remarks>
            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value
            End Function

            ''' <summary> Convert from this particlurar unit to base units </summary>
            ''' <param name="Value">Value in the units of the current instance.</param>
            ''' <returns>Value in the equivalent Metre.</returns>
            ''' <remarks>Must be overriden in inherited classes.</remarks>
            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value
            End Function
        End Class
        Protected Class mKilometre
            Inherits Unit
            Public Sub New()
                MyBase.New("km", "Kilometre")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            ''' <summary> Convert from base unit to this particular unit </summary>
            ''' <param name="Value">Value in the units of the current instance.</param>
            ''' <returns>Value in the equivalent Metre.</returns>
            ''' <remarks>Must be overriden in inherited classes.</remarks>
            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                ' 2500 m / 1000 = 2.5 km.
                Return Value / KILOMETRE_TO_METRE
            End Function

            ''' <summary> Convert from this particlurar unit to base units </summary>
            ''' <param name="Value">Value in the units of the current instance.</param>
            ''' <returns>Value in the equivalent Metre.</returns>
            ''' <remarks>Must be overriden in inherited classes.</remarks>
            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                ' 2.5 km × 1000 = 2500 m. Above Decimal.MaxValue / 1000 this throws
                ' OverflowException.
                Return Value * KILOMETRE_TO_METRE
            End Function
        End Class
        Protected Class mInches
            Inherits Unit
            Public Sub New()
                ' The symbol is literal text here, while Length passes a resource ID for its inch
                ' and foot symbols.
                MyBase.New("in", "Inches")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property

            ''' <summary> Convert from base unit to this particular unit </summary>
            ''' <param name="Value">Value in the units of the current instance.</param>
            ''' <returns>Value in the equivalent Metre.</returns>
            ''' <remarks>Must be overriden in inherited classes.</remarks>
            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                ' 0.0508 m / 0.0254 = 2 in. A non-terminating quotient such as 1 m ≈ 39.37007874…
                ' in is rounded to Decimal precision.
                Return Value / METRE_IN_INCH
            End Function

            ''' <summary> Convert from this particlurar unit to base units </summary>
            ''' <param name="Value">Value in the units of the current instance.</param>
            ''' <returns>Value in the equivalent Metre.</returns>
            ''' <remarks>Must be overriden in inherited classes.</remarks>
            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value * METRE_IN_INCH
            End Function
        End Class
        Protected Class mFoot
            Inherits Unit
            Public Sub New()
                MyBase.New("ft", "Foot")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property

            ''' <summary> Convert from base unit to this particular unit </summary>
            ''' <param name="Value">Value in the units of the current instance.</param>
            ''' <returns>Value in the equivalent Metre.</returns>
            ''' <remarks>Must be overriden in inherited classes.</remarks>
            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                ' 0.9144 m / 0.3048 = 3 ft. 1 m gives 3.2808398950… ft, rounded to Decimal
                ' precision.
                Return Value / METRE_IN_FOOT
            End Function

            ''' <summary> Convert from this particlurar unit to base units </summary>
            ''' <param name="Value">Value in the units of the current instance.</param>
            ''' <returns>Value in the equivalent Metre.</returns>
            ''' <remarks>Must be overriden in inherited classes.</remarks>
            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value * METRE_IN_FOOT
            End Function
        End Class
        Protected Class mMile
            Inherits Unit
            Public Sub New()
                ' The symbol includes the trailing period.
                MyBase.New("mi.", "Mile")
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property

            ''' <summary> Convert from base unit to this particular unit </summary>
            ''' <param name="Value">Value in the units of the current instance.</param>
            ''' <returns>Value in the equivalent Metre.</returns>
            ''' <remarks>Must be overriden in inherited classes.</remarks>
            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                ' 3218.68 m / 1609.34 = 2 mi.
                Return Value / MILE_TO_METRE
            End Function

            ''' <summary> Convert from this particlurar unit to base units </summary>
            ''' <param name="Value">Value in the units of the current instance.</param>
            ''' <returns>Value in the equivalent Metre.</returns>
            ''' <remarks>Must be overriden in inherited classes.</remarks>
            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value * MILE_TO_METRE
            End Function
        End Class
        ''' <summary>Returns all units of that measurement system</summary>
        ''' <remarks>Must be overriden in inherited classes.</remarks>
        Public Overrides ReadOnly Property AllUnits() As System.Collections.Generic.IEnumerable(Of IUnit)
            Get
                ' A new list is built on each call, with metric units first and then imperial,
                ' each group in ascending size.
                Return New Generic.List(Of IUnit) From {Millimetre, Centimetre, Metre, Kilometre, Inch, Foot, Mile}
            End Get
        End Property

        ''' <summary>Returns all units of a grouping or category for that measuremt system.</summary>
        ''' <remarks>Must be overriden in inherited classes.</remarks>
        Public Overrides ReadOnly Property Grouping(ByVal Index As Integer) As System.Collections.Generic.IEnumerable(Of IUnit)
            Get
                ' Index is ignored; every index gives all seven units, unlike Length, which
                ' narrows indexes 1 and 2.
                Return AllUnits
            End Get
        End Property
    End Class
#Region "Constructors"
    ''' <summary>
    ''' A bare number is taken as metres, not millimetres as in Length.
    ''' </summary>
    Public Sub New(ByVal value As Decimal)
        Me.New(value, Unit.BaseUnit)
    End Sub

    Public Sub New(ByVal value As Decimal, ByVal unit As Unit)
        MyBase.New(value, unit)
    End Sub
    ''' <summary>
    ''' Copies both value and unit, so the copy keeps the source unit rather than metres.
    ''' </summary>
    Public Sub New(ByVal copie As LengthDistance)
        Me.New(copie.Value, copie.mobjCurrentUnit)
    End Sub
    Public Sub New()
        Me.New(Value:=0)
    End Sub
#End Region

#Region "Operators"
    Public Overrides Function Clone() As Object
        Return New LengthDistance(Me)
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
    ''' Decimal.MaxValue in metres marks a distance with no value; the Double overload of Convert
    ''' reports it as NaN.
    ''' </summary>
    Public Shared Function Null() As LengthDistance
        Return New LengthDistance(Decimal.MaxValue)
    End Function
#End Region
#Region "Shared Methods"
    Public Shared Function Convert(ByVal value As Decimal, ByVal From As LengthDistance.Unit, ByVal [To] As LengthDistance.Unit) As Decimal
        ' A missing unit returns the Decimal.MaxValue sentinel, not an exception.
        If (From Is Nothing) Or ([To] Is Nothing) Then Return Decimal.MaxValue
        ' The same unit returns the input as is, skipping base-unit rounding.
        If (From.Equals([To])) Then Return value
        Dim mmValue As New LengthDistance(value, From)
        Return mmValue([To])
    End Function
    Public Shared Function Convert(ByVal value As Double, ByVal From As LengthDistance.Unit, ByVal [To] As LengthDistance.Unit) As Double
        ' Returns about 7.9E+28 for a missing unit, while NaN input returns NaN.
        If (From Is Nothing) Or ([To] Is Nothing) Then Return CDbl(Decimal.MaxValue)
        If (From.Equals([To])) Then Return value
        Dim tmp As Decimal
        ' Decimal has no NaN, so NaN maps to the MaxValue sentinel instead of reaching CDec, which
        ' would throw OverflowException. Infinities and magnitudes above about 7.9E+28 still
        ' throw.
        If Double.IsNaN(value) Then
            tmp = Decimal.MaxValue
        Else
            tmp = CDec(value)
        End If
        Dim mmValue As New LengthDistance(tmp, From)
        ' The sentinel is handed back as NaN before any unit conversion.
        If mmValue.Value = Decimal.MaxValue Then
            Return Double.NaN
        Else
            Return CDbl(mmValue([To]))
        End If
    End Function
#End Region
End Class

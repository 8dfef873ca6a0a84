' Models an absolute temperature as an AMeasure in Celsius, Fahrenheit, Kelvin or Rankine, with
' Celsius as the base unit. The unit conversions are affine, meaning they combine a scale and an
' offset. Because of that, subtracting two temperatures returns a DeltaTemperature rather than a
' Temperature. Adding or subtracting a DeltaTemperature reads the delta in the DeltaTemperature
' unit that shares the temperature's symbol, found through UnitUtil.SymbolToUnit. Results are
' always new instances, and invalid operands produce an instance holding UnitUtil.INVALID_NUMBER.
Option Strict On
Option Explicit On

Public Class Temperature
    Inherits AMeasure

    'Base unit = Celsius
    Public Const Denotation As String = "Temperature"

#Region "Constructors"

    ''' <summary>
    ''' A value with no unit is taken as Celsius.
    ''' </summary>
    Public Sub New(value As Decimal)
        Me.New(value, Unit.BaseUnit)
    End Sub

    Public Sub New(value As Decimal, unit As Unit)
        MyBase.New(value, unit)

    End Sub

    ''' <summary>
    ''' The copy is built from the source's Value and its current unit, so it stays in that unit.
    ''' </summary>
    Public Sub New(copie As Temperature)
        Me.New(copie.Value, CType(copie.mobjCurrentUnit, Unit))
    End Sub

    Public Sub New()
        ' The default instance is 0 °C.
        Me.New(0D)
    End Sub

    ''' <summary>
    ''' Math.Round on Decimal uses banker's rounding by default, so 20.125 with 2 decimals gives
    ''' 20.12. A decimal count outside 0 to 28 throws ArgumentOutOfRangeException.
    ''' </summary>
    Public Sub New(Copie As Temperature, Decimales As Int32)
        Me.New(Math.Round(Copie.Value, Decimales), CType(Copie.mobjCurrentUnit, Unit))
    End Sub

    ''' <summary>
    ''' The value is rounded in the given unit before it is stored.
    ''' </summary>
    Public Sub New(Value As Decimal, Unit As Unit, Decimales As Int32)
        Me.New(Math.Round(Value, Decimales), Unit)
    End Sub

    Public Sub New(Base As Temperature, Proposed As Temperature)
        MyBase.New(Base, Proposed)
    End Sub
    ''' <summary>
    ''' The clone reuses the copy constructor, so the unit is kept.
    ''' </summary>
    Public Overrides Function Clone() As Object
        Return New Temperature(Me)
    End Function

    ''' <summary>
    ''' Creates the invalid marker that the arithmetic returns when an operand is invalid.
    ''' </summary>
    Public Shared Function Null() As Temperature
        Return New Temperature(CDec(UnitUtil.INVALID_NUMBER))
    End Function

#End Region

#Region "Properties"


    Public Overrides ReadOnly Property GetBaseUnit() As AMeasure.Unit
        Get
            Return Unit.BaseUnit
        End Get
    End Property


#End Region

#Region "Functions"

    ''' <summary>
    ''' Both temperatures are read in m1's unit, so the offsets cancel. For example, 50 °F minus 10
    ''' °C reads 10 °C as 10 × 1.8 + 32 = 50 °F and gives a delta of 0. That delta is expressed in
    ''' the DeltaTemperature unit found by SymbolToUnit for m1's symbol.
    ''' </summary>
    Public Shared Operator -(m1 As Temperature, m2 As Temperature) As DeltaTemperature
        If UnitUtil.AreValidNumbers(m1, m2) = False Then Return New DeltaTemperature(CDec(UnitUtil.INVALID_NUMBER))
        Dim _m1Base As Temperature.Unit = CType(UnitUtil.SymbolToUnit(m1.CurrentUnitSymbol, Unit.BaseUnit), Temperature.Unit)
        Dim _m1DeltaBase As DeltaTemperature.Unit = CType(UnitUtil.SymbolToUnit(m1.CurrentUnitSymbol, DeltaTemperature.Unit.BaseUnit), DeltaTemperature.Unit)
        Dim _decValue As Decimal = m1.Item(_m1Base) - m2.Item(_m1Base)
        Return New DeltaTemperature(_decValue, _m1DeltaBase)
    End Operator

    ''' <summary>
    ''' The call is made on m1, so a Nothing temperature on the left throws NullReferenceException.
    ''' </summary>
    Public Shared Operator +(m1 As Temperature, m2 As DeltaTemperature) As Temperature
        Return m1.Add(m2)
    End Operator

    Public Shared Operator -(m1 As Temperature, m2 As DeltaTemperature) As Temperature
        Return m1.Substract(m2)
    End Operator

    ''' <summary>
    ''' Reads its own value in its current unit through FromBaseUnit on the stored base amount. It
    ''' then adds the delta read in the delta unit with the same symbol and keeps the current unit.
    ''' For example, 68 °F plus a delta worth 9 in that Fahrenheit delta unit gives 77 °F.
    ''' </summary>
    Public Function Add(Delta As DeltaTemperature) As Temperature
        If UnitUtil.IsValidNumber(Delta) = False OrElse UnitUtil.IsValidNumber(mdecValueBaseUnit) = False Then Return New Temperature(CDec(UnitUtil.INVALID_NUMBER))
        Dim _decValue As Decimal = mobjCurrentUnit.FromBaseUnit(mdecValueBaseUnit)
        Dim _DeltaBase As DeltaTemperature.Unit = CType(UnitUtil.SymbolToUnit(mobjCurrentUnit.Symbol, DeltaTemperature.Unit.BaseUnit), DeltaTemperature.Unit)
        _decValue += Delta.Item(_DeltaBase)
        Return New Temperature(_decValue, CType(mobjCurrentUnit, Temperature.Unit))
    End Function

    ''' <summary>
    ''' This matches Add but subtracts the delta, so the result stays in this instance's unit.
    ''' </summary>
    Public Function Substract(Delta As DeltaTemperature) As Temperature
        If UnitUtil.IsValidNumber(Delta) = False OrElse UnitUtil.IsValidNumber(mdecValueBaseUnit) = False Then Return New Temperature(CDec(UnitUtil.INVALID_NUMBER))
        Dim _decValue As Decimal = mobjCurrentUnit.FromBaseUnit(mdecValueBaseUnit)
        Dim _DeltaBase As DeltaTemperature.Unit = CType(UnitUtil.SymbolToUnit(mobjCurrentUnit.Symbol, DeltaTemperature.Unit.BaseUnit), DeltaTemperature.Unit)
        _decValue -= Delta.Item(_DeltaBase)
        Return New Temperature(_decValue, CType(mobjCurrentUnit, Temperature.Unit))
    End Function

    ''' <summary>
    ''' A Nothing unit returns the invalid marker, and identical units return the value unchanged.
    ''' </summary>
    Public Shared Function Convert(value As Decimal, From As Temperature.Unit, [To] As Temperature.Unit) As Decimal
        If From Is Nothing Or [To] Is Nothing Then Return UnitUtil.INVALID_NUMBER
        If From.Equals([To]) Then Return value

        Dim _In = New Temperature(value, From)
        Return _In.Item([To])
    End Function

    ''' <summary>
    ''' A Nothing unit yields DOUBLE_INVALID_NUMBER, whereas a NaN input yields NaN. A same-unit
    ''' call returns the input directly.
    ''' </summary>
    Public Shared Function Convert(value As Double, From As Temperature.Unit, [To] As Temperature.Unit) As Double
        If From Is Nothing Or [To] Is Nothing Then Return UnitUtil.DOUBLE_INVALID_NUMBER
        If From.Equals([To]) Then Return value

        ' NaN is mapped to the invalid marker since Decimal cannot represent it. Infinite or
        ' out-of-range doubles make New Decimal throw OverflowException.
        Dim _value As Decimal = If(Double.IsNaN(value), UnitUtil.INVALID_NUMBER, New Decimal(value))
        Dim _In = New Temperature(_value, From)
        If (_In.Value = UnitUtil.INVALID_NUMBER) Then Return Double.NaN

        Return CType(_In.Item([To]), Double)
    End Function

#End Region

#Region "Unit Nested class"

    ''' <summary>
    ''' Unlike the area units, the constructor here is Protected, so any subclass of Unit can call
    ''' it, not only the nested ones.
    ''' </summary>
    Public MustInherit Class Unit
        Inherits AMeasure.Unit
        ''' <summary>
        ''' Passed to Grouping, an index of 1 selects the Celsius and Fahrenheit pair.
        ''' </summary>
        Public Const DEFAULT_UNITS_LIST_INDEX As Int32 = 1

        Private Const CELSIUS_TO_Fahrenheit As Decimal = 1.8D
        ''' <summary>
        ''' Kelvin's scale factor of 1 lets it share the scale-plus-offset form used for Fahrenheit.
        ''' </summary>
        Private Const CELSIUS_TO_KELVIN As Decimal = 1D

        Private Const Fahrenheit_ADJUSTMENT As Decimal = 32D
        Private Const KELVIN_ADJUSTMENT As Decimal = 273.15D

        '---------------------------------------------Instance--------------------------------

        Public Shared Celsius As Unit = New mCelsius()
        ''' <summary>
        ''' Shared fields initialise in textual order, so all four units exist before BaseUnit reads
        ''' Celsius.
        ''' </summary>
        Public Shared Fahrenheit As Unit = New mFahrenheit()
        Public Shared Kelvin As Unit = New mKelvin()
        Public Shared Rankine As Unit = New mRankine()

        Public Shared BaseUnit As Unit = Celsius
        Protected Sub New(Symbol As String, Denotation As String)
            MyBase.New(Symbol, Denotation)
        End Sub
        Public Overrides ReadOnly Property AllUnits As IEnumerable(Of IUnit)
            Get
                ' A new list is built on each call, which shields the shared units from caller
                ' changes.
                Return New List(Of IUnit) From {Celsius, Fahrenheit, Kelvin, Rankine}
            End Get
        End Property
        Public Overrides ReadOnly Property Grouping(ByVal Index As Int32) As IEnumerable(Of IUnit)
            Get
                ' A zero or negative index returns every unit.
                If Index <= 0 Then Return AllUnits
                Dim List As New List(Of IUnit)
                ' This Select has no Else branch, so an index of 3 or more returns an empty list.
                Select Case Index
                    Case 1 : List.Add(Celsius) : List.Add(Fahrenheit)
                    Case 2 : List.Add(Celsius) : List.Add(Fahrenheit) : List.Add(Kelvin) : List.Add(Rankine)
                End Select
                Return List
            End Get
        End Property

        '---------------------------------------------Subclass--------------------------------

        Protected Class mCelsius
            Inherits Temperature.Unit

            Public Sub New()
                MyBase.New("°C", "Celsius")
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
        Protected Class mFahrenheit
            Inherits Temperature.Unit

            Public Sub New()
                MyBase.New("°F", "Fahrenheit")
            End Sub
            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property
            Public Overrides Function FromBaseUnit(Value As Decimal) As Decimal
                ' For example, 100 °C × 1.8 + 32 gives 212 °F, and ToBaseUnit reverses this by
                ' subtracting 32 and then dividing by 1.8.
                Return (Value * CELSIUS_TO_Fahrenheit) + Fahrenheit_ADJUSTMENT
            End Function
            Public Overrides Function ToBaseUnit(Value As Decimal) As Decimal
                Return (Value - Fahrenheit_ADJUSTMENT) / CELSIUS_TO_Fahrenheit
            End Function

        End Class
        Protected Class mKelvin
            Inherits Temperature.Unit

            Public Sub New()
                MyBase.New("K", "Kelvin")
            End Sub
            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property
            Public Overrides Function FromBaseUnit(Value As Decimal) As Decimal
                ' 0 °C becomes 273.15 K; ToBaseUnit subtracts the same offset.
                Return (Value * CELSIUS_TO_KELVIN) + KELVIN_ADJUSTMENT
            End Function
            Public Overrides Function ToBaseUnit(Value As Decimal) As Decimal
                Return (Value - KELVIN_ADJUSTMENT) / CELSIUS_TO_KELVIN
            End Function

        End Class
        Protected Class mRankine
            Inherits Temperature.Unit

            Public Sub New()
                MyBase.New("°R", "Rankine")
            End Sub
            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property
            Public Overrides Function FromBaseUnit(Value As Decimal) As Decimal
                ' The Celsius value is shifted to the Kelvin scale first and then scaled, so 0 °C
                ' gives 273.15 × 1.8 = 491.67 °R.
                Return (Value + KELVIN_ADJUSTMENT) * CELSIUS_TO_Fahrenheit
            End Function
            Public Overrides Function ToBaseUnit(Value As Decimal) As Decimal
                ' 491.67 equals 273.15 × 1.8, so this undoes FromBaseUnit exactly. For example,
                ' 491.67 °R returns 0 °C.
                Return (Value - 491.670D) / CELSIUS_TO_Fahrenheit
            End Function

        End Class

    End Class

#End Region

End Class

''' <summary>
''' Represents a temperature difference, not an absolute temperature, as a Decimal in one of four
''' units with Celsius as the base. Only intervals are converted, so each unit relates to Celsius by
''' a pure scale factor with no offset: Fahrenheit and Rankine multiply by 1.8, and Kelvin by 1.
''' Constructors can take a number from a Temperature, round an existing difference, or forward a
''' base/proposed pair to AMeasure. The shared Convert overloads pass through a temporary instance
''' that is read back in the target unit. Grouping offers either the Celsius/Fahrenheit pair or all
''' four units.
''' </summary>
Public Class DeltaTemperature : Inherits AMeasure

#Region " Constants / Enumerations "

    Public Const Denotation As String = "Delta temperature"

#End Region

#Region " Must override of parent class "

    ' Get the base unit of the class
    Public Overrides ReadOnly Property GetBaseUnit() As AMeasure.Unit
        Get
            Return DeltaTemperature.Unit.BaseUnit
        End Get
    End Property

#End Region

#Region " Constructors "

    ''' <summary>
    ''' Value is taken as Celsius degrees of difference.
    ''' </summary>
    Public Sub New(ByVal value As Decimal)
        Me.New(value, DeltaTemperature.Unit.BaseUnit)
    End Sub

    Public Sub New(ByVal value As Decimal, ByVal unit As DeltaTemperature.Unit)
        MyBase.New(value, unit)
    End Sub

    Public Sub New(ByVal copie As DeltaTemperature)
        Me.New(copie.Value, copie.mobjCurrentUnit)
    End Sub

#Region " Specific constructors "

    Public Sub New(ByVal Temperature As Temperature, ByVal TempUnit As Temperature.Unit, _
                    ByVal DeltaUnit As DeltaTemperature.Unit)
        ' Reads the temperature's number in TempUnit and stores it unchanged as a difference in
        ' DeltaUnit, with no offset. For example, 25 read in Celsius with DeltaUnit Fahrenheit
        ' becomes a difference of 25 °F.
        Me.New(Temperature(TempUnit), DeltaUnit)
    End Sub

    Public Sub New(ByVal Copie As DeltaTemperature, ByVal Decimales As Integer)
        ' Math.Round on a Decimal rounds halves to even, so 2.345 rounded to 2 decimals gives
        ' 2.34. A Decimales value outside 0 to 28 throws ArgumentOutOfRangeException. The unit is
        ' kept, so rounding happens in the copy's current unit.
        Me.New(Math.Round(Copie.Value, Decimales), Copie.mobjCurrentUnit)
    End Sub

    Public Sub New(ByVal Base As DeltaTemperature, ByVal Proposed As DeltaTemperature)
        MyBase.New(Base, Proposed)
    End Sub

    Public Shared Function Null() As DeltaTemperature
        ' Holds the mdecNull marker in Celsius.
        Return New DeltaTemperature(AMeasure.Unit.mdecNull)
    End Function

#End Region

    Public Overrides Function Clone() As Object
        Return New DeltaTemperature(Me)
    End Function

    Public Sub New()
        ' A zero difference in Celsius.
        Me.New(0D)
    End Sub

#End Region

#Region " Conversion Methods "

    ' Note: use the constant AMeasure.Unit.mdecNull specifically, not DeltaTemperature's Null or 0.0!
    Public Overloads Shared Function Convert(ByVal value As Decimal, ByVal From As DeltaTemperature.Unit, ByVal [To] As DeltaTemperature.Unit) As Decimal
        ' A missing unit gives the mdecNull marker, and equal units return the input untouched.
        If From Is Nothing Or [To] Is Nothing Then Return AMeasure.Unit.mdecNull
        If From.Equals([To]) Then Return value

        ' Example: 10 in Celsius to Fahrenheit goes to the base as 10 and comes out as 10 × 1.8 =
        ' 18.
        Return (New DeltaTemperature(value, From))([To])
    End Function

    Public Overloads Shared Function Convert(ByVal value As Double, ByVal From As DeltaTemperature.Unit, ByVal [To] As DeltaTemperature.Unit) As Double
        If From Is Nothing Or [To] Is Nothing Then Return AMeasure.Unit.mdblNull
        If From.Equals([To]) Then Return value

        Dim Val As Decimal
        ' NaN has no Decimal form, so it becomes the mdecNull marker and is returned as NaN below.
        ' An infinite or out-of-range Double throws OverflowException on the implicit conversion.
        If Double.IsNaN(value) Then
            Val = AMeasure.Unit.mdecNull
        Else
            Val = value
        End If

        Dim Tmp As New DeltaTemperature(Val, From)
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

#Region " Structure definition "

        Public Const DEFAULT_UNITS_LIST_INDEX As Integer = 1

#Region " Class Unit "

        Public Overrides ReadOnly Property AllUnits() As System.Collections.Generic.IEnumerable(Of IUnit)
            Get
                ' Builds a new list on each call, in the order Celsius, Fahrenheit, Kelvin,
                ' Rankine.
                Return New List(Of IUnit)(New DeltaTemperature.Unit() {Celsius, Fahrenheit, Kelvin, Rankine})
            End Get
        End Property

        Public Overrides ReadOnly Property Grouping(ByVal Index As Integer) As System.Collections.Generic.IEnumerable(Of IUnit)
            Get
                ' If the grouping is not defines return allUnits
                If (Index <= 0) Then Return AllUnits

                Dim lstGrouping As New List(Of IUnit)

                ' Index 1 gives only Celsius and Fahrenheit, and index 2 gives all four. Any index
                ' above 2 matches no case and returns an empty list.
                Select Case Index

                    Case 1
                        lstGrouping.Add(Celsius)
                        lstGrouping.Add(Fahrenheit)

                    Case 2
                        lstGrouping.Add(Celsius)
                        lstGrouping.Add(Fahrenheit)
                        lstGrouping.Add(Kelvin)
                        lstGrouping.Add(Rankine)

                End Select

                Return lstGrouping

            End Get
        End Property

#End Region

#Region " Data Unit "

        Public Shared Celsius As DeltaTemperature.Unit = New mCelsius
        Public Shared Fahrenheit As DeltaTemperature.Unit = New mFahrenheit
        Public Shared Kelvin As DeltaTemperature.Unit = New mKelvin
        Public Shared Rankine As DeltaTemperature.Unit = New mRankine

        ''' <summary>
        ''' Size of one Celsius degree in Fahrenheit degrees. Rankine uses it too, because its
        ''' degree has the same size.
        ''' </summary>
        Private Const CELSIUS_TO_Fahrenheit As Decimal = 1.8D
        Private Const CELSIUS_TO_KELVIN As Decimal = 1D
        ''' <summary>
        ''' Zero because a difference carries no offset. With CELSIUS_TO_KELVIN at 1, Kelvin
        ''' differences equal Celsius ones.
        ''' </summary>
        Private Const KELVIN_ADJUSTMENT As Decimal = 0D
        ''' <summary>
        ''' Declared after Celsius so that the shared initializer finds an instance already built.
        ''' </summary>
        Public Shared BaseUnit As DeltaTemperature.Unit = Celsius

        Protected Class mCelsius : Inherits Unit

            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            Public Sub New()
                MyBase.New("°C", "Celsius")
            End Sub

            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value
            End Function

            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value
            End Function

        End Class

        Protected Class mFahrenheit : Inherits Unit

            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property

            Public Sub New()
                MyBase.New("°F", "Fahrenheit")
            End Sub

            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                ' 5 °C of difference gives 9 °F.
                Return Value * CELSIUS_TO_Fahrenheit
            End Function

            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                ' 18 °F of difference gives 10 °C.
                Return Value / CELSIUS_TO_Fahrenheit
            End Function

        End Class

        Protected Class mKelvin : Inherits Unit

            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Metric
                End Get
            End Property

            Public Sub New()
                MyBase.New("K", "Kelvin")
            End Sub

            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                ' Works out to the same number: 10 °C of difference is 10 K.
                Return (Value * CELSIUS_TO_KELVIN) + KELVIN_ADJUSTMENT
            End Function

            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                Return (Value - KELVIN_ADJUSTMENT) / CELSIUS_TO_KELVIN
            End Function

        End Class

        Protected Class mRankine : Inherits Unit

            Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.Imperial
                End Get
            End Property

            Public Sub New()
                MyBase.New("°R", "Rankine")
            End Sub

            Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
                ' Same factor as Fahrenheit: 10 °C of difference is 18 °R.
                Return Value * CELSIUS_TO_Fahrenheit
            End Function

            Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
                Return Value / CELSIUS_TO_Fahrenheit
            End Function

        End Class

#End Region

#End Region

    End Class

#End Region

End Class

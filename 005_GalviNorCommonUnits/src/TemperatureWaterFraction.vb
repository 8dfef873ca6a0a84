''' <summary>
'''     A temperature measurement.
''' </summary>
Public Class TemperatureWaterFraction

    Inherits Temperature

#Region " Constructors "

    Public Sub New(ByVal value As Decimal)
        MyClass.New(value, Temperature.Unit.BaseUnit)
    End Sub

    Public Sub New(ByVal value As Decimal, ByVal unit As Temperature.Unit)
        MyBase.New(value, unit)
    End Sub

    Public Sub New(ByVal copie As TemperatureWaterFraction)
        MyClass.New(copie.Value, copie.mobjCurrentUnit)
    End Sub

    Public Sub New()
        MyClass.New(Decimal.Zero)
    End Sub

    Public Sub New(ByVal Copie As TemperatureWaterFraction, ByVal Decimales As Integer)
        ' Math.Round on Decimal rounds midpoints to even, so 2.345 with Decimales = 2 becomes
        ' 2.34. Decimales outside 0 to 28 raises ArgumentOutOfRangeException.
        MyClass.New(Math.Round(Copie.Value, Decimales), Copie.mobjCurrentUnit)
    End Sub

    Public Sub New(ByVal Value As Decimal, ByVal Unit As Temperature.Unit, ByVal Decimales As Integer)
        MyClass.New(Math.Round(Value, Decimales), Unit)
    End Sub

    Public Sub New(ByVal [Base] As TemperatureWaterFraction, ByVal Proposed As TemperatureWaterFraction)
        MyBase.New([Base], Proposed)
    End Sub

#End Region

    Public Overrides Function Clone() As Object
        Return New TemperatureWaterFraction(Me)
    End Function

    Public Overloads Shared Function Null() As TemperatureWaterFraction
        ' Decimal.MaxValue serves as the empty-value marker; the Double Convert below maps it back
        ' to Double.NaN.
        Return New TemperatureWaterFraction(Decimal.MaxValue)
    End Function

    Public Overloads Shared Function Convert(ByVal value As Decimal _
    , ByVal [From] As TemperatureWaterFraction.Unit _
    , ByVal [To] As TemperatureWaterFraction.Unit) As Decimal

        ' A null unit returns the Decimal.MaxValue marker instead of throwing. Identical units
        ' return the input unchanged and skip the round trip through the base unit.
        If [From] Is Nothing Or [To] Is Nothing Then Return Decimal.MaxValue

        If [From].Equals([To]) Then Return value

        ' TemperatureWaterFraction.Unit derives from Temperature.Unit, so the constructor accepts
        ' it. The result is read through the measure's default indexer with the target unit.
        Return (New TemperatureWaterFraction(value, [From]))([To])
    End Function

    Public Overloads Shared Function Convert(ByVal value As Decimal _
    , ByVal From As Temperature.Unit _
    , ByVal [To] As Temperature.Unit) As Decimal

        If From Is Nothing Or [To] Is Nothing Then Return Decimal.MaxValue

        If From.Equals([To]) Then Return value

        Return (New TemperatureWaterFraction(value, From))([To])
    End Function


    Public Overloads Shared Function Convert(ByVal value As Double _
    , ByVal From As Temperature.Unit _
    , ByVal [To] As Temperature.Unit) As Double
        If From Is Nothing Or [To] Is Nothing Then Return CDbl(Decimal.MaxValue)
        If From.Equals([To]) Then Return value
        Dim decVal As Decimal
        ' NaN cannot become a Decimal, so it is replaced by the marker. CDec still throws
        ' OverflowException for infinities or magnitudes beyond the Decimal range.
        If Double.IsNaN(value) Then decVal = Decimal.MaxValue Else decVal = CDec(value)
        Dim valeur As New TemperatureWaterFraction(decVal, From)
        If valeur.Value = Decimal.MaxValue Then Return Double.NaN Else Return valeur([To])
    End Function

    ''' <summary>
    ''' Shadows Temperature.Unit inside this class, so Unit here adds the two water-fraction units
    ''' while the plain temperature units stay reachable through Temperature.Unit.
    ''' </summary>
    Public MustInherit Shadows Class Unit
        Inherits Temperature.Unit

        ''' <summary>
        ''' Molar masses in g/mol, like MolarMassLiquidWater; only their ratio to water enters the
        ''' conversions.
        ''' </summary>
        Private Const MolarMassDryAir As Decimal = 28.9654D
        Private Const MolarMassDryGas As Decimal = 30.6D

        ''' <summary>
        ''' Both instances share the symbol "%H₂O" and the denotation "WaterFraction" and differ
        ''' only by molar mass.
        ''' </summary>
        Public Shared WaterFractionDryAir As TemperatureWaterFraction.Unit = New TemperatureWaterFraction.Unit.mWaterFraction(MolarMassDryAir)
        Public Shared WaterFractionDryGas As TemperatureWaterFraction.Unit = New TemperatureWaterFraction.Unit.mWaterFraction(MolarMassDryGas)

        ''' <summary>
        ''' Private, so only types nested in Unit, such as mWaterFraction, can derive from it and
        ''' call this constructor.
        ''' </summary>
        Private Sub New(symbol As String, Denotation As String)
            MyBase.New(symbol, Denotation)
        End Sub

        Public Overrides ReadOnly Property AllUnits As IEnumerable(Of IUnit)
            Get
                Return New List(Of IUnit)(MyBase.AllUnits) From {
                    WaterFractionDryAir,
                    WaterFractionDryGas
                }
            End Get
        End Property

        Public Const GroupingNoWaterFraction As Integer = 2
        Public Const GroupingAir As Integer = 3
        Public Const GroupingGas As Integer = 4

        Default Public Overrides ReadOnly Property Grouping(Index As Integer) As IEnumerable(Of IUnit)
            Get
                ' Index 0 or below returns every unit and 1 gives Celsius and Fahrenheit. Index 2
                ' gives the four temperature scales, and 3 and 4 add the dry-air or dry-gas
                ' fraction. Any index above 4 yields an empty list.
                If Index <= 0 Then Return AllUnits
                Dim retour As List(Of IUnit) = New List(Of IUnit)
                Select Case Index
                    Case 1
                        retour.Add(Temperature.Unit.Celsius)
                        retour.Add(Temperature.Unit.Fahrenheit)
                    Case GroupingNoWaterFraction
                        retour.Add(Temperature.Unit.Celsius)
                        retour.Add(Temperature.Unit.Fahrenheit)
                        retour.Add(Temperature.Unit.Kelvin)
                        retour.Add(Temperature.Unit.Rankine)
                    Case GroupingAir
                        retour.Add(Temperature.Unit.Celsius)
                        retour.Add(Temperature.Unit.Fahrenheit)
                        retour.Add(Temperature.Unit.Kelvin)
                        retour.Add(Temperature.Unit.Rankine)
                        retour.Add(WaterFractionDryAir)
                    Case GroupingGas
                        retour.Add(Temperature.Unit.Celsius)
                        retour.Add(Temperature.Unit.Fahrenheit)
                        retour.Add(Temperature.Unit.Kelvin)
                        retour.Add(Temperature.Unit.Rankine)
                        retour.Add(WaterFractionDryGas)
                End Select
                Return retour
            End Get
        End Property

        ''' <summary>
        ''' Not a SI unit
        ''' </summary>
        Protected Class mWaterFraction
            Inherits Unit

            ' Constante physique de la masse molaire spécifique d'eau
            ' http://www.bipm.org/fr/si/si_brochure/chapter3/2-1-2.html
            ' Source Wikipedia fortement remanié, surtout les valeurs (se baser sur la littérature)
            Private Const MolarMassLiquidWater As Decimal = 18.01534D
            Private Const StandardPressure As Decimal = 1.01325262D
            Private ReadOnly _MolarMass As Decimal

            Public Sub New(molarMass As Decimal)
                MyBase.New("%H₂O", "WaterFraction")
                _MolarMass = molarMass
            End Sub

            Public Overrides ReadOnly Property MeasurementSystem As enumMeasurementSystem
                Get
                    Return enumMeasurementSystem.None
                End Get
            End Property

            Public Overrides Function FromBaseUnit(value As Decimal) As Decimal
                ' Computes the saturation pressure e = 0.006112·exp(17.62·T/(T + 243.12)) (Magnus
                ' formula), then returns 100/(1 + (M/Mw)·(P/e − 1)). For dry air at T = 20: the
                ' exponent is 1.3393, e ≈ 0.02333, P/e − 1 ≈ 42.44, times 1.6078 ≈ 68.23, result ≈
                ' 1.44. The arithmetic runs in Double and is narrowed to Decimal. T = −243.12
                ' divides a Decimal by zero and throws.
                Return (1 / (1 + (_MolarMass / MolarMassLiquidWater) * (StandardPressure / (0.006112 * Math.Exp((17.62D * value) / (value + 243.12D))) - 1))) * 100D
            End Function

            Public Overrides Function ToBaseUnit(value As Decimal) As Decimal
                ' Percent becomes a fraction w; w = 0 makes 1/value throw DivideByZeroException.
                value = value / 100D
                Dim X As Decimal

                ' Inverts FromBaseUnit: (Mw/M)·(1/w − 1) + 1 equals P/e, so its reciprocal times P
                ' over 0.006112 is the Magnus exponential, and X is its logarithm. A non-positive
                ' log argument gives NaN or −Infinity, which cannot be narrowed to Decimal.
                X = Math.Log(1 / (((MolarMassLiquidWater / _MolarMass) * ((1 / value) - 1)) + 1) * StandardPressure / 0.006112D)

                ' Solves X = 17.62·T/(T + 243.12) for T. Tracing 1.44 for dry air gives X ≈ 1.339
                ' and T ≈ 20. The value 100 gives e = P, X ≈ 5.11 and T ≈ 99.3. X = 17.62 divides
                ' by zero.
                Return (243.12D * (X)) / (17.62D - (X))
            End Function
        End Class
    End Class

End Class

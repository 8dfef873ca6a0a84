''' <summary>
''' Holds a heat transfer coefficient as a decimal in the base unit kJ/(h·m²·°C) and exposes it in
''' eight units, each a nested Unit subclass that scales to and from the base by one constant
''' factor. Besides the constructors and Clone, it offers Null, a Decimal.MaxValue instance used as
''' an invalid marker. It also offers CalculateU, which combines a hot-side and a cold-side
''' coefficient into an overall one. CalculateU and the Convert overloads report bad input with that
''' same Decimal.MaxValue marker, and the Double Convert maps it to NaN, so callers test for those
''' values.
''' </summary>
Public Class HeatTransferCoefficient
  Inherits AMeasure

  Public Const Denotation As String = "HTC"
#Region "Nullable"
  ''' <summary>
  ''' Each access builds a new instance holding Decimal.MaxValue in the base unit, the same marker
  ''' CalculateU and Convert return on bad input.
  ''' </summary>
  Public Shared ReadOnly Property Null() As HeatTransferCoefficient
    Get
      Return New HeatTransferCoefficient(Decimal.MaxValue, Unit.BaseUnit)
    End Get
  End Property
#End Region 'Nullable 

  Public Overrides Function Clone() As Object
    Return New HeatTransferCoefficient(Me)
  End Function

  Public Overrides ReadOnly Property GetBaseUnit() As AMeasure.Unit
    Get
      Return Unit.BaseUnit
    End Get
  End Property

#Region "Constructors"
  Public Sub New(ByVal value As Decimal)
    Me.New(value, Unit.BaseUnit)
  End Sub
  Public Sub New(ByVal value As Decimal, ByVal Unit As AMeasure.Unit)
    MyBase.New(value, Unit)
  End Sub
  ''' <summary>
  ''' Reads the source in its own current unit and keeps that unit, so the copy reports the
  ''' original's unit rather than the base unit.
  ''' </summary>
  Public Sub New(ByVal value As HeatTransferCoefficient)
    MyBase.New(value(value.mobjCurrentUnit), value.mobjCurrentUnit)
  End Sub
  Public Sub New()
    Me.New(Decimal.Zero)
  End Sub
#End Region 'Constructors 

#Region "Module Custom Methods"

  ''' <remarks>Calcul U for a general heat exchanger; hot stream and cold stream
  ''' are calculated separately. This function assumes a flat heat exchanger which
  ''' is also symetric; blot sides have the same wall thickness and conductivity.</remarks>
  Public Overloads Shared Function CalculateU(ByVal hotStreamHTC As HeatTransferCoefficient, ByVal coldStreamHTC As HeatTransferCoefficient) As HeatTransferCoefficient
    ' A missing coefficient yields the Decimal.MaxValue marker, expressed in kW/(m²·°C) like the
    ' normal result.
    If hotStreamHTC Is Nothing Or coldStreamHTC Is Nothing Then Return New HeatTransferCoefficient(Decimal.MaxValue, Unit.KiloWattSquareMetreCelsius)
    ' Both sides are read in kW/(m²·°C) and must pass IsValidDenominator, because each one is
    ' inverted on the next line.
    If Not UnitUtil.IsValidDenominator(hotStreamHTC(HeatTransferCoefficient.Unit.KiloWattSquareMetreCelsius)) Or Not UnitUtil.IsValidDenominator(coldStreamHTC(HeatTransferCoefficient.Unit.KiloWattSquareMetreCelsius)) Then Return New HeatTransferCoefficient(Decimal.MaxValue, Unit.KiloWattSquareMetreCelsius)
    ' The two film resistances add in series, 1/U = 1/h_cold + 1/h_hot. With hot 2 and cold 3
    ' kW/(m²·°C), 1/U = 0.5 + 0.3333 = 0.8333, so U = 1.2 kW/(m²·°C). The result is held in
    ' kW/(m²·°C), not in the base unit.
    Return New HeatTransferCoefficient(1D / (1D / coldStreamHTC(HeatTransferCoefficient.Unit.KiloWattSquareMetreCelsius) + 1D / hotStreamHTC(HeatTransferCoefficient.Unit.KiloWattSquareMetreCelsius)), HeatTransferCoefficient.Unit.KiloWattSquareMetreCelsius)
  End Function

  ''' <summary>
  ''' A missing unit gives Decimal.MaxValue and identical units return the value unchanged.
  ''' Otherwise the value is wrapped in From and read back in To.
  ''' </summary>
  Public Overloads Shared Function Convert(ByVal value As Decimal, ByVal From As Unit, ByVal [To] As Unit) As Decimal
    If (From Is Nothing) Or ([To] Is Nothing) Then Return Decimal.MaxValue
    If From.Equals([To]) Then Return value
    Return (New HeatTransferCoefficient(value, From))([To])
  End Function

  Public Overloads Shared Function Convert(ByVal value As Double, ByVal From As Unit, ByVal [To] As Unit) As Double
    If (From Is Nothing) Or ([To] Is Nothing) Then Return CDbl(Decimal.MaxValue)
    If From.Equals([To]) Then Return value
    ' NaN travels in as Decimal.MaxValue and comes back as NaN; CDec throws OverflowException for
    ' finite Doubles outside the Decimal range.
    Dim clsTMP As HeatTransferCoefficient = New HeatTransferCoefficient(If(Double.IsNaN(value), Decimal.MaxValue, CDec(value)), From)
    If clsTMP.Value = Decimal.MaxValue Then Return Double.NaN
    ' Converting the Decimal result to Double can drop digits, since Double keeps only about 15 to
    ' 17 significant figures.
    Return CDbl(clsTMP([To]))
  End Function

#End Region 'Module Custom Methods 

#Region "Unit"

  Public MustInherit Class Unit

    Inherits AMeasure.Unit


    Public Shared KiloJoulePerSecondSquareMetreCelsius As Unit = New mKiloJouleSecondSquareMetreCelsius()
    Public Shared KiloJouleHourSquareMetreCelsius As Unit = New mKiloJouleHourSquareMetreCelsius()
    Public Shared WattSquareMetreCelsius As Unit = New mWattSquareMetreCelsius()
    Public Shared KiloWattSquareMetreCelsius As Unit = New mKiloWattSquareMetreCelsius()
    Public Shared BtuPerHourSquareFeetFahrenheit As Unit = New mBtuPerHourSquareFeetFahrenheit()
    Public Shared KiloCalPerHourSquareMetreCelsius As Unit = New mKiloCalPerHourSquareMetreCelsius()
    Public Shared CalPerSecondSquareMetreCelsius As Unit = New mCalPerSecondSquareMetreCelsius()
    Public Shared CalPerSecondSquareCentimetreCelsius As Unit = New mCalPerSecondSquareCentimetreCelsius()
    ''' <summary>
    ''' Declared after the unit fields because shared initialisers run in textual order; placed
    ''' above them, BaseUnit would be Nothing.
    ''' </summary>
    Public Shared BaseUnit As Unit = KiloJouleHourSquareMetreCelsius
    ''' <summary>
    ''' Each constant is how many base units, kJ/(h·m²·°C), one of the named unit equals; ToBaseUnit
    ''' multiplies by it and FromBaseUnit divides.
    ''' </summary>
    Protected Const SECONDS_TO_HOUR As Decimal = 3600D
    Protected Const WATT_TO_KILOJOULEHOUR As Decimal = 3.6D
    Protected Const KILOWATT_TO_KILOJOULEHOUR As Decimal = 3600D
    Protected Const BTUFEET_TO_KILOJOULEMETRE As Decimal = 20.44D
    Protected Const KCAL_TO_KILOJOULE As Decimal = 4.18D
    Protected Const CAL_SEC_METRE_TO_KILOJOULE As Decimal = 15.062383D
    ''' <summary>
    ''' Exactly 10000 times CAL_SEC_METRE_TO_KILOJOULE, since a square centimetre is 1/10000 of a
    ''' square metre and a per-cm² rate is that much larger per m².
    ''' </summary>
    Protected Const CAL_SEC_CENTIMETRE_TO_KILOJOULE As Decimal = 150623.830000D

    ''' <summary>
    ''' Private, so only the nested unit classes below can derive from Unit.
    ''' </summary>
    Private Sub New(ByVal Symbo As String, ByVal Denotation As String)

      MyBase.New(Symbo, Denotation)
    End Sub

    Public Overrides ReadOnly Property AllUnits() As System.Collections.Generic.IEnumerable(Of IUnit)
      Get
        Return New List(Of IUnit) From {KiloJoulePerSecondSquareMetreCelsius, KiloJouleHourSquareMetreCelsius, WattSquareMetreCelsius, KiloWattSquareMetreCelsius, BtuPerHourSquareFeetFahrenheit, KiloCalPerHourSquareMetreCelsius, CalPerSecondSquareMetreCelsius, CalPerSecondSquareCentimetreCelsius}
      End Get
    End Property

    ''' <summary>
    ''' The index is ignored; every grouping is the full unit list.
    ''' </summary>
    Default Public Overrides ReadOnly Property Grouping(ByVal Index As Integer) As System.Collections.Generic.IEnumerable(Of IUnit)
      Get
        Return Me.AllUnits()
      End Get
    End Property


    Protected Class mKiloJouleSecondSquareMetreCelsius
      Inherits Unit
      Public Sub New()
        MyBase.New("kJ/(s·m²·°C)", "KiloJouleSecondSquareMetreCelsius")
      End Sub
      Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
        Get
          Return enumMeasurementSystem.Metric
        End Get
      End Property
      ''' <summary>
      ''' One kJ/s equals 3600 kJ/h, so 2 kJ/(s·m²·°C) becomes 7200 in the base unit through
      ''' ToBaseUnit, and this divides it back to 2.
      ''' </summary>
      Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
        Return Value / SECONDS_TO_HOUR
      End Function
      Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
        Return Value * SECONDS_TO_HOUR
      End Function
    End Class
    Protected Class mKiloJouleHourSquareMetreCelsius
      Inherits Unit
      Public Sub New()
        MyBase.New("kJ/(h·m²·°C)", "KiloJouleHourSquareMetreCelsius")
      End Sub
      Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
        Get
          Return enumMeasurementSystem.Metric
        End Get
      End Property
      ''' <summary>
      ''' Base unit, so both conversions are the identity.
      ''' </summary>
      Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
        Return Value
      End Function
      Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
        Return Value
      End Function
    End Class
    Protected Class mWattSquareMetreCelsius
      Inherits Unit
      Public Sub New()
        MyBase.New("W/(m²·°C)", "WattSquareMetreCelsius")
      End Sub
      Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
        Get
          Return enumMeasurementSystem.Metric
        End Get
      End Property
      ''' <summary>
      ''' Example: 500 W/(m²·°C) gives 1800 kJ/(h·m²·°C) via ToBaseUnit, and the kilowatt unit then
      ''' divides 1800 by 3600 to show 0.5.
      ''' </summary>
      Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
        Return Value / WATT_TO_KILOJOULEHOUR
      End Function
      Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
        Return Value * WATT_TO_KILOJOULEHOUR
      End Function
    End Class
    Protected Class mKiloWattSquareMetreCelsius
      Inherits Unit
      Public Sub New()
        MyBase.New("kW/(m²·°C)", "KiloWattSquareMetreCelsius")
      End Sub
      Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
        Get
          Return enumMeasurementSystem.Metric
        End Get
      End Property
      Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
        Return Value / KILOWATT_TO_KILOJOULEHOUR
      End Function
      Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
        Return Value * KILOWATT_TO_KILOJOULEHOUR
      End Function
    End Class
    Protected Class mBtuPerHourSquareFeetFahrenheit
      Inherits Unit
      Public Sub New()
        MyBase.New("Btu/(h·ft²·°F)", "BtuPerHourSquareFeetFahrenheit")
        ' The bonus is incremented rather than set, so it builds on whatever the base constructor
        ' assigned; this is the only unit of the eight that changes it.
        mintDecimalPrecisionBonus += 1
      End Sub
      Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
        Get
          Return enumMeasurementSystem.Imperial
        End Get
      End Property
      Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
        ' Example: 40.88 kJ/(h·m²·°C) reads as 2 Btu/(h·ft²·°F), and ToBaseUnit multiplies 2 by
        ' 20.44 to return.
        Return Value / BTUFEET_TO_KILOJOULEMETRE
      End Function
      Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
        Return Value * BTUFEET_TO_KILOJOULEMETRE
      End Function
    End Class
    Protected Class mKiloCalPerHourSquareMetreCelsius
      Inherits Unit
      Public Sub New()
        MyBase.New("kcal/(h·m²·°C)", "KiloCalPerHourSquareMetreCelsius")
      End Sub
      Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
        Get
          Return enumMeasurementSystem.Metric
        End Get
      End Property
      Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
        ' Example: 41.8 kJ/(h·m²·°C) reads as 10 kcal/(h·m²·°C), and ToBaseUnit multiplies by 4.18
        ' to return.
        Return Value / KCAL_TO_KILOJOULE
      End Function
      Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
        Return Value * KCAL_TO_KILOJOULE
      End Function
    End Class
    Protected Class mCalPerSecondSquareMetreCelsius
      Inherits Unit
      Public Sub New()
        MyBase.New("cal/(s·m²·°C)", "CalPerSecondSquareMetreCelsius")
      End Sub
      Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
        Get
          Return enumMeasurementSystem.Metric
        End Get
      End Property
      Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
        Return Value / CAL_SEC_METRE_TO_KILOJOULE
      End Function
      Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
        Return Value * CAL_SEC_METRE_TO_KILOJOULE
      End Function
    End Class
    Protected Class mCalPerSecondSquareCentimetreCelsius
      Inherits Unit
      Public Sub New()
        MyBase.New("cal/(s·cm²·°C)", "CalPerSecondSquareCentimetreCelsius")
      End Sub
      Public Overrides ReadOnly Property MeasurementSystem() As enumMeasurementSystem
        Get
          Return enumMeasurementSystem.Metric
        End Get
      End Property
      Public Overrides Function FromBaseUnit(ByVal Value As Decimal) As Decimal
        ' The factor is large, so base values give very small readings here: 1506.23830
        ' kJ/(h·m²·°C) reads as 0.01 cal/(s·cm²·°C).
        Return Value / CAL_SEC_CENTIMETRE_TO_KILOJOULE
      End Function
      Public Overrides Function ToBaseUnit(ByVal Value As Decimal) As Decimal
        Return Value * CAL_SEC_CENTIMETRE_TO_KILOJOULE
      End Function
    End Class

  End Class
#End Region 'Unit

End Class

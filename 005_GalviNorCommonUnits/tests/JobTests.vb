Imports System.Globalization
Imports System.IO
Imports System.Xml.Serialization
Imports GalviNor.Common.Units.Setting

' The language is process-wide and tests of both classes read symbols, so no two tests run at once.
<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' One test per job the library offers.
''' </summary>
Public Class JobTests

    ''' <summary>
    ''' Checks the difference against an absolute tolerance, 0.01 by default, for results that are
    ''' not exact decimals; a failure reports both numbers.
    ''' </summary>
    Private Shared Sub Near(expected As Decimal, actual As Decimal, Optional tolerance As Decimal = 0.01D)
        Assert.True(Math.Abs(expected - actual) <= tolerance, $"expected {expected}, got {actual}")
    End Sub

    <Fact>
    Public Sub ConvertsBetweenUnitsOfOneFamily()
        ' Temperatures carry offsets, deltas do not.
        Assert.Equal(212D, Temperature.Convert(100D, Temperature.Unit.Celsius, Temperature.Unit.Fahrenheit))
        ' Kelvin adds the 273.15 offset to Celsius.
        Near(273.15D, Temperature.Convert(0D, Temperature.Unit.Celsius, Temperature.Unit.Kelvin), 0.0001D)
        ' A 10 °C step is 10 × 1.8 = 18 °F steps, with none of Temperature's 32-degree offset.
        Near(18D, DeltaTemperature.Convert(10D, DeltaTemperature.Unit.Celsius, DeltaTemperature.Unit.Fahrenheit), 0.0001D)
        ' 1 kg/s × 3600 s/h ÷ 1000 kg/t = 3.6 t/h, which is exact in Decimal.
        Assert.Equal(3.6D, MassFlow.Convert(1D, MassFlow.Unit.KiloPerSecond, MassFlow.Unit.MetricTonPerHour))
        ' The Double path, with NaN passing through and a missing unit giving the marker.
        Assert.Equal(0.0, Temperature.Convert(32.0, Temperature.Unit.Fahrenheit, Temperature.Unit.Celsius), 6)
        ' The Double overload returns NaN unconverted.
        Assert.True(Double.IsNaN(Temperature.Convert(Double.NaN, Temperature.Unit.Celsius, Temperature.Unit.Kelvin)))
        ' A missing target unit gives the Decimal.MaxValue marker rather than an exception.
        Assert.Equal(Decimal.MaxValue, Temperature.Convert(1D, Temperature.Unit.Celsius, Nothing))
        ' The IUnit form the presentation layer calls.
        Assert.Equal(212.0, UnitsConverter.Convert(100.0, Temperature.Unit.Celsius, Temperature.Unit.Fahrenheit), 6)
        ' 3.6 m³/h is 3600 l over 3600 s, which is 1 l/s; UnitsConverter routes volume flows
        ' through VolumeFlowLiquid.Convert.
        Assert.Equal(1.0, UnitsConverter.Convert(3.6, AbstractVolumeFlow.Unit.CubicMetrePerHour, AbstractVolumeFlow.Unit.LitrePerSecond), 6)
        ' 1 GJ is 1000 MJ, so 5 $/GJ is 0.005 $/MJ; this goes through EnergyCost.Convert.
        Assert.Equal(0.005, UnitsConverter.Convert(5.0, EnergyCost.EnergyUnit.DollarPerGigaJoule, EnergyCost.EnergyUnit.DollarPerMegaJoule), 9)
        ' UnitsConverter throws when the target is not in the source unit's AllUnits list.
        Assert.Throws(Of InvalidOperationException)(Function() UnitsConverter.Convert(1.0, Temperature.Unit.Celsius, MassFlow.Unit.KiloPerSecond))
    End Sub

    <Fact>
    Public Sub ReadsAMeasureInAnotherUnitThroughTheIndexer()
        Dim t As New Temperature(100D, Temperature.Unit.Celsius)
        ' The indexer reads the quantity in another unit and leaves the current unit unchanged.
        Assert.Equal(212D, t(Temperature.Unit.Fahrenheit))
        ' The indexer goes through the family's own Value(unit): 1 kg/s of a liquid at 800 kg/m³
        ' is 1.25 l/s, 75 l/min.
        Dim liquid As New VolumeFlowLiquid(1D, New Density(800D), AbstractVolumeFlow.Unit.KiloPerSecond)
        Near(75D, liquid(AbstractVolumeFlow.Unit.LitrePerMinute), 0.000001D)
        ' Exact equality is used here because 5 ÷ 1000 is exact in Decimal.
        Assert.Equal(0.005D, (New EnergyCost(5D, EnergyCost.EnergyUnit.DollarPerGigaJoule))(EnergyCost.EnergyUnit.DollarPerMegaJoule))
    End Sub

    <Fact>
    Public Sub ConvertsWithMaterialData()
        ' Density: a liquid cost, $2/kg at 1000 kg/m³ is $2000/m³ and $2/l.
        Dim cost As New VolumeLiquidCost(2D, New Density(1000D), AbstractVolumeCost.Unit.DollarPerKilo)
        Assert.Equal(2000D, cost(VolumeLiquidCost.Unit.DollarPerCubicMetre))
        Assert.Equal(2D, cost(VolumeLiquidCost.Unit.DollarPerLitre))
        ' Per-mass units ignore the density: 2 ÷ 2.2046 ≈ 0.9072 $/lb.
        Near(0.9072D, cost(AbstractVolumeCost.Unit.DollarPerPound), 0.0001D)
        ' Heating value: 5 $/GJ at 25000 kJ/kg is 0.125 $/kg.
        Assert.Equal(0.125D, (New EnergyCost(5D, New LatentHeat(25000D)))(EnergyCost.EnergyUnit.DollarPerKilo))
        ' Enthalpie: 1 t/h of steam at 2257 kJ/kg carries about 626.94 kW.
        Near(626.94D, (New SteamProduction(1D, 2257D, SteamProduction.Unit.MetricTonPerHour))(SteamProduction.Unit.KiloWatt))
        ' Molar mass: 0.028 kg/s of a 28 g/mol gas is 1 mol/s, 80.69 Nm³/h.
        Dim gas As New VolumeFlowGas(New MassFlow(0.028D, MassFlow.Unit.KiloPerSecond), New Density(1.25D), New MolecularWeight(28D))
        ' 0.028 kg/s ÷ 0.028 kg/mol = 1 mol/s exactly.
        Assert.Equal(1D, gas.NumberOfMoles)
        ' 1 mol/s × 22.414 l/mol × 3600 s/h ÷ 1000 l/m³ ≈ 80.69 Nm³/h.
        Near(80.69D, gas(VolumeFlowGas.Unit.NormalCubicMetrePerHour))
        ' Humidity: saturated dry air at 20 °C holds about 1.44 % water, and converts back.
        Dim fraction = TemperatureWaterFraction.Convert(20D, Temperature.Unit.Celsius, TemperatureWaterFraction.Unit.WaterFractionDryAir)
        ' The default 0.01 tolerance applies here to the percentage.
        Near(1.44D, fraction)
        ' The reverse conversion must recover 20 °C to within 0.001.
        Near(20D, TemperatureWaterFraction.Convert(fraction, TemperatureWaterFraction.Unit.WaterFractionDryAir, Temperature.Unit.Celsius), 0.001D)
    End Sub

    <Fact>
    Public Sub ComputesDerivedQuantities()
        Dim load As New HeatLoad(New MassFlow(2D, MassFlow.Unit.KiloPerSecond), New SpecificHeat(4.18D, SpecificHeat.Unit.KiloJoulePerKilogramCelsius), 10D)
        ' 2 kg/s × 4.18 kJ/(kg·°C) × 10 °C = 83.6 kW, which is exact.
        Assert.Equal(83.6D, load(HeatLoad.Unit.KiloWatt))
        ' Water density at 20 °C, checked to within 0.1 kg/m³.
        Near(998.2D, Density.GenerateWaterDensity(New Temperature(20D, Temperature.Unit.Celsius))(Density.Unit.KiloPerCubicMeter), 0.1D)
        ' This is ideal-gas density: 101325 Pa × 0.02897 kg/mol ÷ (8.314 × 293.15 K) ≈ 1.204
        ' kg/m³.
        Near(1.204D, Density.GenerateGasDensity(New Pressure(101325D, Pressure.Unit.Pascals), 28.97D, New Temperature(20D, Temperature.Unit.Celsius))(Density.Unit.KiloPerCubicMeter), 0.001D)
        ' Two temperatures give a delta, whatever their units.
        Dim delta As DeltaTemperature = New Temperature(50D, Temperature.Unit.Celsius) - New Temperature(50D, Temperature.Unit.Fahrenheit)
        ' 50 °F is 10 °C, so the difference is a 40 °C step.
        Near(40D, delta(DeltaTemperature.Unit.Celsius), 0.0001D)
        ' Adding a 10 °C step to 30 °C gives 40 °C.
        Near(40D, (New Temperature(30D, Temperature.Unit.Celsius)).Add(New DeltaTemperature(10D, DeltaTemperature.Unit.Celsius))(Temperature.Unit.Celsius), 0.0001D)
    End Sub

    <Fact>
    Public Sub AddsComparesOrdersAndMarksMissingValues()
        Dim kw As New HeatLoad(1D, HeatLoad.Unit.KiloWatt)
        Dim mw As New HeatLoad(1D, HeatLoad.Unit.MegaWatt)
        ' 1 kW plus 1 MW reads 1001, in the first operand's unit, kW.
        Assert.Equal(1001D, kw.Add(mw).Value)
        ' Adding the Null marker yields the marker, not a sum.
        Assert.Equal(Decimal.MaxValue, kw.Add(HeatLoad.Null).Value)
        ' Same quantity in two units: = holds, Equals also wants the same symbol.
        Dim c As New Temperature(100D, Temperature.Unit.Celsius)
        Dim f As New Temperature(212D, Temperature.Unit.Fahrenheit)
        ' The = operator compares quantities, and 100 °C equals 212 °F.
        Assert.True(c = f)
        ' The one-argument Equals also compares the symbol, so the same quantity in different
        ' units fails.
        Assert.False(c.Equals(f))
        ' The overload taking a digit count and a flag accepts this pair.
        Assert.True(c.Equals(f, 6, False))
        ' A Temperature built without a unit reads in °C, as the ToString check further down
        ' shows.
        Assert.True(New Temperature(0D) < c)
        Dim sorted As New List(Of AMeasure) From {c, New Temperature(-5D), New Temperature(20D)}
        ' Sort orders by quantity, not by the number shown.
        sorted.Sort()
        Assert.Equal(-5D, sorted(0).Value)
        ' UnitMax returns one of the passed instances, not a copy.
        Assert.Same(c, UnitUtil.UnitMax(New Temperature(20D), c, New Temperature(-5D)))
        Assert.Equal(-5D, UnitUtil.UnitMin(New Temperature(20D), c, New Temperature(-5D)).Value)
        ' The "no value" marker reads the same in every unit and is not a valid number.
        Dim missing = Temperature.Null()
        Assert.Equal(UnitConst.NULL, missing(Temperature.Unit.Kelvin))
        Assert.False(UnitUtil.IsValidNumber(missing))
        Assert.True(UnitUtil.AreValidNumbers(c, f))
        ' A zero value is rejected as a denominator.
        Assert.False(UnitUtil.IsValidDenominator(New Temperature(0D), Temperature.Unit.Celsius))
    End Sub

    <Fact>
    Public Sub FormatsForDisplay()
        Dim p As New Pressure(1234.5678D, Pressure.Unit.KiloPascal)
        ' Rounds to 2 places and uses the invariant culture's comma grouping.
        Assert.Equal("1,234.57", UnitUtil.FormatNumber(p, 2, CultureInfo.InvariantCulture))
        ' The unit's precision bonus is added: GJ/h of steam shows one more decimal.
        Dim steam As New SteamProduction(1D, 2257D, SteamProduction.Unit.GigaJoule)
        Assert.Equal("1.000", UnitUtil.FormatNumber(steam, 2, CultureInfo.InvariantCulture))
        ' The marker formats as three dashes.
        Assert.Equal("---", UnitUtil.FormatNumber(Temperature.Null(), 2, CultureInfo.InvariantCulture))
        Assert.Equal("100°C", (New Temperature(100D)).ToString())
    End Sub

    <Fact>
    Public Sub FindsUnitsByNameOrSymbol()
        ' SymbolToUnit searches the family of its second argument.
        Assert.Same(Temperature.Unit.Fahrenheit, UnitUtil.SymbolToUnit("°F", Temperature.Unit.Celsius))
        Assert.Same(MassFlow.Unit.PoundsPerHour, UnitUtil.DenotationToUnit("PoundsPerHour", MassFlow.Unit.KiloPerSecond))
        ' An unknown symbol gives Nothing rather than throwing.
        Assert.Null(UnitUtil.SymbolToUnit("furlong", Temperature.Unit.Celsius))
        Assert.Same(EnergyCost.EnergyUnit.DollarPerMMBtu, EnergyCost.SymbolToUnit("$/MMBtu"))
        ' Changing the display unit by symbol keeps the quantity.
        Dim t As New Temperature(100D, Temperature.Unit.Celsius)
        ' Changing the display unit converts the shown number, so 100 °C reads 212.
        t.CurrentUnitSymbol = "°F"
        Assert.Equal(212D, t.Value)
    End Sub

    <Fact>
    Public Sub SwitchingTheLanguageChangesTheSymbols()
        ' The language is set back in a Finally block even when an assertion fails.
        Try
            Language.SetLanguage(LanguageSelection.English)
            Assert.Equal("$/year", CurrencyPerYear.Unit.DollarPerYear.Symbol)
            Assert.Equal("ft", Length.Unit.Foot.Symbol)
            Dim english = UnitUtil.SymbolToUnit("kt/yr", MassFlow.Unit.KiloPerSecond)
            Language.SetLanguage(LanguageSelection.Francais)
            Assert.Equal("$/année", CurrencyPerYear.Unit.DollarPerYear.Symbol)
            Assert.Equal("pi", Length.Unit.Foot.Symbol)
            ' Switching language finds the same unit instance under its French symbol; it relabels
            ' units rather than replacing them.
            Assert.Same(english, UnitUtil.SymbolToUnit("kt/an", MassFlow.Unit.KiloPerSecond))
            Assert.Same(CurrencyPerYear.Unit.KiloDollarPerYear, CurrencyPerYear.Unit.DollarPerYear.FindUnitSymbol("k$/année"))
        Finally
            ' Restores French, leaving the process-wide language in that state for the tests that
            ' follow.
            Language.SetLanguage(LanguageSelection.Francais)
        End Try
    End Sub

    <Fact>
    Public Sub PresetsChooseTheDisplayUnits()
        Dim t As New Temperature(100D, Temperature.Unit.Celsius)
        ' A preset supplies only a symbol, and the measure converts into that unit.
        t.CurrentUnitSymbol = ImperialUnits.TemperatureUnit.CurrentUnitSymbol
        Assert.Equal(212D, t.Value)
        t.CurrentUnitSymbol = SIUnits.TemperatureUnit.CurrentUnitSymbol
        Assert.Equal(100D, t.Value)
        Assert.Equal("kPa", DefaultUnits.PressureUnit.CurrentUnitSymbol)
        ' InitializeDefaultUnits maps each enumUnitType to a unit; for temperature that unit is
        ' the family's base unit.
        Assert.Same(Temperature.Unit.BaseUnit, UnitUtil.InitializeDefaultUnits()(enumUnitType.Temperature))
    End Sub

    <Fact>
    Public Sub FillsAWindowsFormsComboBox()
        ' Using disposes the control at the end of the block.
        Using combo As New Windows.Forms.ComboBox()
            Co2Ratio.FeedUnitsToComboBox(combo)
            ' The combo gets one item per unit of group 0, and the first symbol is selected when
            ' no unit is given.
            Assert.Equal(Co2Ratio.Co2RatioUnit.Grouping(0).Count, combo.Items.Count)
            Assert.Equal(Co2Ratio.Co2RatioUnit.Grouping(0)(0).Symbol, combo.SelectedItem)
            ' Passing a group index and a unit selects that unit's symbol.
            Co2Ratio.FeedUnitsToComboBox(combo, 0, Co2Ratio.Co2RatioUnit.KiloPerGigaJoule)
            Assert.Equal(Co2Ratio.Co2RatioUnit.KiloPerGigaJoule.Symbol, combo.SelectedItem)
        End Using
    End Sub

    <Fact>
    Public Sub SurvivesAnXmlRoundTrip()
        ' One serializer for the abstract AMeasure handles each concrete type listed below.
        Dim serializer As New XmlSerializer(GetType(AMeasure))
        ' The list mixes converted units, a flow that carries a density, and two Decimal.MaxValue
        ' markers that must survive unconverted.
        For Each original As AMeasure In {New Temperature(212D, Temperature.Unit.Fahrenheit),
                                           New SteamProduction(1D, 2800D, SteamProduction.Unit.MegaWatt),
                                           New MassCost(12.5D, MassCost.Unit.DollarPerMetricTon),
                                           New MassFlow(2.4D, MassFlow.Unit.OvenDryMetricTonPerDay),
                                           New Density(Decimal.MaxValue, Density.Unit.GramsPerCubicCentimeter),
                                           New VolumeFlowLiquid(Decimal.MaxValue, New Density(1000D), CType(AbstractVolumeFlow.Unit.CubicMetrePerDay, AbstractVolumeFlow.Unit))}
            Dim text As New StringWriter()
            serializer.Serialize(text, original)
            Dim copy = CType(serializer.Deserialize(New StringReader(text.ToString())), AMeasure)
            ' The round trip must restore both the concrete type and the current unit.
            Assert.IsType(original.GetType(), copy)
            Assert.Equal(original.CurrentUnitDenotation, copy.CurrentUnitDenotation)
            ' The copy is compared with the digits-and-flag Equals, and the XML goes into the
            ' failure message.
            Assert.True(original.Equals(copy, 10, True), text.ToString())
        Next
        Dim costText As New StringWriter()
        ' EnergyCost is serialized through its own concrete type, and its marker must come back as
        ' Decimal.MaxValue.
        Dim costSerializer As New XmlSerializer(GetType(EnergyCost))
        costSerializer.Serialize(costText, New EnergyCost(Decimal.MaxValue, EnergyCost.EnergyUnit.DollarPerMegaJoule))
        Assert.Equal(Decimal.MaxValue, CType(costSerializer.Deserialize(New StringReader(costText.ToString())), EnergyCost).Value)
    End Sub

End Class

''' <summary>
''' One test per conversion that gave a wrong number: each asserts the right one.
''' </summary>
Public Class SlipTests

    ''' <summary>
    ''' Uses the same absolute-tolerance check as JobTests, with 0.01 as the default.
    ''' </summary>
    Private Shared Sub Near(expected As Decimal, actual As Decimal, Optional tolerance As Decimal = 0.01D)
        Assert.True(Math.Abs(expected - actual) <= tolerance, $"expected {expected}, got {actual}")
    End Sub

    <Fact>
    Public Sub MassFlowFromDutyDividesByCpTimesDelta()
        ' 83.6 kW / (4.18 kJ/(kg·°C) × 10 °C) = 2 kg/s, the inverse of HeatLoad(2 kg/s, 4.18, 10).
        Near(2D, (New MassFlow(83.6D, 4.18D, 10D))(MassFlow.Unit.KiloPerSecond))
        ' The four-argument form takes two temperatures, 30 − 20 = 10 °C, and must give the same 2
        ' kg/s.
        Near(2D, (New MassFlow(83.6D, 4.18D, 30D, 20D))(MassFlow.Unit.KiloPerSecond))
    End Sub

    <Fact>
    Public Sub AnnualHeatRateGigaJouleToMMBtu()
        ' 1 GJ ≈ 0.947817 MMBtu, and the next line checks the reciprocal, 1 MMBtu ≈ 1.05506 GJ.
        Near(0.947817D, (New AnnualHeatRate(1D, AnnualHeatRate.Unit.GigaJoulePerYear))(AnnualHeatRate.Unit.MMBtuPerYear), 0.00001D)
        Near(1.05506D, (New AnnualHeatRate(1D, AnnualHeatRate.Unit.MMBtuPerYear))(AnnualHeatRate.Unit.GigaJoulePerYear), 0.00001D)
    End Sub

    <Fact>
    Public Sub FoulingPerCalorieHourSquareMetre()
        ' 1 (h·m²·°C)/kJ is 4.184 (h·m²·°C)/kcal, so 0.004184 (h·m²·°C)/cal.
        Near(0.004184D, FoulingCoefficient.Convert(1D, FoulingCoefficient.Unit.HourSquareMetreCelsiusPerKiloJoule, FoulingCoefficient.Unit.HourSquareMetreCelsiusPerCal), 0.00001D)
    End Sub

    <Fact>
    Public Sub HeatTransferCalPerSquareCentimetreShowsItsOwnSymbol()
        ' The unit converts as cal/(s·cm²·°C); its symbol must say so.
        Assert.Equal("cal/(s·cm²·°C)", HeatTransferCoefficient.Unit.CalPerSecondSquareCentimetreCelsius.Symbol)
        ' Looking up that symbol returns the same shared unit, so the symbol and the conversion
        ' stay paired.
        Assert.Same(HeatTransferCoefficient.Unit.CalPerSecondSquareCentimetreCelsius, UnitUtil.SymbolToUnit("cal/(s·cm²·°C)", HeatTransferCoefficient.Unit.BaseUnit))
    End Sub

    <Fact>
    Public Sub ThermalConductivityCelsiusAndKelvinStepsAreEqual()
        ' The per-metre-degree values are equal because a kelvin step equals a Celsius step.
        Assert.Equal(1D, ThermalConductivity.Convert(1D, ThermalConductivity.Unit.WattPerMetreCelsius, ThermalConductivity.Unit.WattPerMetreKelvin))
    End Sub

    <Fact>
    Public Sub EthanolCostPerUSGallon()
        ' About 2.99 kg of ethanol fill a US gallon.
        Near(2.9867D, (New EthanolMassCost(1D, EthanolMassCost.Unit.DollarPerKilo))(EthanolMassCost.Unit.DollarPerUSGallon), 0.001D)
    End Sub

    <Fact>
    Public Sub CompressedAirPerCubicMetrePerSecond()
        ' 100 cfm is about 0.0472 m³/s, so 10 kW per 100 cfm is about 212 kW/(m³/s).
        Near(211.72D, (New SpecificConsumptionCompressedAir(10D, SpecificConsumptionCompressedAir.Unit.KWPer100ACFM))(SpecificConsumptionCompressedAir.Unit.KWPerSm3PerSec), 0.1D)
    End Sub

    <Fact>
    Public Sub GasFlowValueReadsMolarCurrentUnit()
        ' Built with a value of 0, its Nm³/h reading of 80.69 matches what 1 mol/s of a 28 g/mol
        ' gas gives in JobTests.
        Dim flow As New VolumeFlowGas(0D, New Density(1.25D), New MolecularWeight(28D), 1D, VolumeFlowGas.Unit.NormalCubicMetrePerHour)
        Near(80.69D, flow(VolumeFlowGas.Unit.NormalCubicMetrePerHour))
        ' Value must match the indexer read in the current unit.
        Assert.Equal(flow(VolumeFlowGas.Unit.NormalCubicMetrePerHour), flow.Value)
    End Sub

    <Fact>
    Public Sub GasFlowFromVolumeMultipliesByDensity()
        ' 10 m³/s at 2 kg/m³ is 20 kg/s, and 20 kg/s at 25 g/mol is 800 mol/s.
        Dim flow As New VolumeFlowGas(10D, New Density(2D), New MolecularWeight(25D), AbstractVolumeFlow.Unit.CubicMetrePerSeconde)
        ' Exact Decimal equality holds because 10 × 2 and 20 ÷ 0.025 are both exact.
        Assert.Equal(800D, flow.NumberOfMoles)
        Assert.Equal(20D, flow(AbstractVolumeFlow.Unit.KiloPerSecond))
    End Sub

    <Fact>
    Public Sub SteamEnergyUnitsUseTheInstanceEnthalpie()
        ' 1 MW at 2800 kJ/kg reads back as 1 MW, and is 3600 / 2800 t/h.
        Dim steam As New SteamProduction(1D, 2800D, SteamProduction.Unit.MegaWatt)
        ' 1 MW is 1000 kJ/s; ÷ 2800 kJ/kg ≈ 0.35714 kg/s, and × 3.6 ≈ 1.2857 t/h.
        Near(1D, steam(SteamProduction.Unit.MegaWatt), 0.000001D)
        Near(1.2857D, steam(SteamProduction.Unit.MetricTonPerHour), 0.0001D)
    End Sub

    <Fact>
    Public Sub Co2RatioEqualsItsClone()
        Dim ratio As New Co2Ratio(50D, New LatentHeat(50000D), Co2Ratio.Co2RatioUnit.KiloPerGigaJoule)
        ' A clone must compare equal to its source.
        Assert.True(ratio.Equals(ratio.Clone()))
    End Sub

    <Fact>
    Public Sub MeasuresReadAndShowInTheirCurrentUnitThroughTheirFamilysRules()
        ' 75 l/min at 800 kg/m³, $2000/m³ at 1000 kg/m³ and 1 MW of steam at 2800 kJ/kg.
        Dim liquid As New VolumeFlowLiquid(75D, New Density(800D), AbstractVolumeFlow.Unit.LitrePerMinute)
        ' Value reads in the current unit, l/min, not in the base unit.
        Near(75D, liquid.Value, 0.000001D)
        ' ToString starts with the number in the current unit.
        Assert.StartsWith("75", liquid.ToString())
        Near(2000D, (New VolumeLiquidCost(2000D, New Density(1000D), VolumeLiquidCost.Unit.DollarPerCubicMetre)).Value, 0.000001D)
        ' Steam shows 1 because MW is its current unit.
        Assert.StartsWith("1", (New SteamProduction(1D, 2800D, SteamProduction.Unit.MegaWatt)).ToString())
    End Sub

    <Fact>
    Public Sub UnitListsHoldEachUnitOnce()
        For Each unit In New IUnit() {HeatLoad.Unit.KiloWatt, AbstractVolumeFlow.Unit.KiloPerSecond, ElectricPower.Unit.KiloWatt}
            Dim units = unit.AllUnits.ToList()
            ' A unit listed twice would make the count exceed the distinct count.
            Assert.Equal(units.Count, units.Distinct().Count())
        Next
    End Sub

    <Fact>
    Public Sub MeasuresSortByQuantityWhateverTheirUnits()
        ' 500 mm is shorter than 1 m, as the < operator says.
        Dim sorted As New List(Of AMeasure) From {New Length(1D, Length.Unit.Metre), New Length(500D, Length.Unit.Millimetre)}
        sorted.Sort()
        ' The 500 mm length (0.5 m) sorts first, and its Value still reads 500 in its own unit.
        Assert.Equal(500D, sorted(0).Value)
    End Sub

    <Fact>
    Public Sub ValueIsSetInTheCurrentUnit()
        ' 0.05 $/kWh; 1 MW of steam at 2800 kJ/kg is 3600 / 2800 t/h; 2 l at 850 kg/m³ is 1.7 kg.
        Dim cost As New EnergyCost(1D, EnergyCost.EnergyUnit.DollarPerKiloWattHour)
        ' The setter takes the number in the current unit, $/kWh.
        cost.Value = 0.05D
        Near(0.05D, cost.Value, 0.000001D)
        Dim steam As New SteamProduction(0D, 2800D, SteamProduction.Unit.MegaWatt)
        ' The value is set in MW and read in t/h through the instance's enthalpy.
        steam.Value = 1D
        Near(1.2857D, steam(SteamProduction.Unit.MetricTonPerHour), 0.0001D)
        Dim fuel As New MassVolumeEnergy(0D, New Density(850D), MassVolumeEnergy.Unit.Litre, 0)
        ' 2 l × 0.850 kg/l = 1.7 kg.
        fuel.Value = 2D
        Near(1.7D, fuel(MassVolumeEnergy.Unit.Kilogram), 0.000001D)
        ' Reassigning the same density leaves the mass at 1.7 kg.
        fuel.Density = New Density(850D)
        Near(1.7D, fuel(MassVolumeEnergy.Unit.Kilogram), 0.000001D)
        Dim flow As New MassFlow(0D, MassFlow.Unit.MetricTonPerHour)
        ' 7.2 t/h × 1000 ÷ 3600 = 2 kg/s.
        flow.Value = 7.2D
        Near(2D, flow(MassFlow.Unit.KiloPerSecond), 0.000001D)
    End Sub

    <Fact>
    Public Sub SumsAndDifferencesKeepTheirUnit()
        ' 1 kW + 1 kW summed in Btu/h is 2 kW; 1.2 g/cm³ less 1 g/cm³ is 0.2 g/cm³.
        Near(2D, (New HeatLoad(HeatLoad.Unit.BTUPerHours, New HeatLoad(1D, HeatLoad.Unit.KiloWatt), New HeatLoad(1D, HeatLoad.Unit.KiloWatt)))(HeatLoad.Unit.KiloWatt))
        ' The two-density constructor gives Proposed less Base, 1.2 − 1 = 0.2, and keeps it in
        ' g/cm³.
        Near(0.2D, (New Density(New Density(1D, Density.Unit.GramsPerCubicCentimeter), New Density(1.2D, Density.Unit.GramsPerCubicCentimeter))).Value, 0.000001D)
    End Sub

    <Fact>
    Public Sub Co2RatioNeedsAHeatingValueOnlyForEnergyUnits()
        ' A per-mass ratio reads back without any heating value.
        Assert.Equal(2.5D, (New Co2Ratio(2.5D, Nothing, Co2Ratio.Co2RatioUnit.KilogramPerKilogram)).Value(Co2Ratio.Co2RatioUnit.KilogramPerKilogram))
        ' An energy unit given no heating value throws ArgumentNullException.
        Assert.Throws(Of ArgumentNullException)(Function() New Co2Ratio(50D, Nothing, Co2Ratio.Co2RatioUnit.KiloPerGigaJoule))
        Dim noHhv As New Co2Ratio(2.5D, New LatentHeat(0D), Co2Ratio.Co2RatioUnit.KilogramPerKilogram)
        ' With a zero heating value, a read in an energy unit returns the NULL marker.
        Assert.Equal(UnitConst.NULL, noHhv.Value(Co2Ratio.Co2RatioUnit.KiloPerGigaJoule))
    End Sub

    <Fact>
    Public Sub AnnualFlowOfAMissingHourlyFlowIsMissing()
        ' A NaN hourly flow stays NaN, whatever the hours per year (8000 here).
        Assert.True(Double.IsNaN(AnnualMassFlow.Convert(Double.NaN, MassFlow.Unit.KiloPerHour, AnnualMassFlow.Unit.KiloTonnePerYear, 8000.0)))
    End Sub

    ''' <summary>
    ''' When no density is passed through UnitsConverter, the liquid converts as water: 1 kg/min ≈ 1
    ''' l/min, within 0.001.
    ''' </summary>
    <Fact>
    Public Sub LiquidFlowWithoutDensityConvertsAsWater()
        ' 1 kg/min of water is about 1 l/min.
        Near(1D, CDec(UnitsConverter.Convert(1.0, AbstractVolumeFlow.Unit.KiloPerMinute, AbstractVolumeFlow.Unit.LitrePerMinute)), 0.001D)
    End Sub

End Class

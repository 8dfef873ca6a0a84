' Holds three sets of default units, one module each for the general defaults, imperial and SI.
' Each field is a measure of value zero set to one chosen unit. The fields are public and
' writable, and each module's initializers run in textual order when that module is first used.
' The three modules share field names within the Setting namespace, so code outside them must
' qualify a name such as PressureUnit with its module, or the compiler reports it as ambiguous.
Namespace Setting
''' <summary>
''' Matches SIUnits except for three fields. CoolingLoadUnit uses tons of refrigeration instead of
''' kW. SpecificConsumptionCompressedAirUnit uses HpPer100ACFM instead of KWPerSm3PerSec.
''' HeatCapacityFlowRateUnit uses KiloWattPerCelsius instead of KiloJoulePerCelsiusHour. This module
''' alone declares Distance.
''' </summary>
Public Module DefaultUnits
    Public TemperatureUnit As Temperature = New Temperature(0, Temperature.Unit.Celsius)
    Public DeltaTemperatureUnit As DeltaTemperature = New DeltaTemperature(0, DeltaTemperature.Unit.Celsius)
    Public PressureUnit As Pressure = New Pressure(0, Pressure.Unit.KiloPascal)
    ''' <summary>
    ''' Zero in kPa, the PressureDrop base unit; the imperial set uses psi instead.
    ''' </summary>
    Public PressureDropUnit As PressureDrop = New PressureDrop(0, PressureDrop.Unit.KiloPascal)
    ''' <summary>
    ''' Refers to Density's BaseUnit member rather than a named unit, so the choice follows whatever
    ''' that member holds when the module is first used.
    ''' </summary>
    Public DensityUnit As Density = New Density(0, Density.Unit.BaseUnit)
    Public SurfaceUnit As Surface = New Surface(0, Surface.Unit.SquareMetre)
    Public SurfaceCostUnit As SurfaceCost = New SurfaceCost(0, SurfaceCost.Unit.DollarPerSquareMetre)
    Public ElectricPowerUnit As ElectricPower = New ElectricPower(0, ElectricPower.Unit.KiloWatt)
    Public EnergyCostUnit As EnergyCost = New EnergyCost(0, EnergyCost.EnergyUnit.DollarPerGigaJoule)
    Public CoolingLoadUnit As CoolingLoad = New CoolingLoad(0, CoolingLoad.Unit.TonRefrigeration)
    Public MassFlowUnit As MassFlow = New MassFlow(0, MassFlow.Unit.KiloPerMinute)
    Public MolecularWeightUnit As MolecularWeight = New MolecularWeight(0, MolecularWeight.Unit.GramPerMol)
    Public HeatLoadUnit As HeatLoad = New HeatLoad(0, HeatLoad.Unit.KiloWatt)
    Public HeatTransferCoefficientUnit As HeatTransferCoefficient = New HeatTransferCoefficient(0, HeatTransferCoefficient.Unit.KiloJouleHourSquareMetreCelsius)
    Public SpecificHeatUnit As SpecificHeat = New SpecificHeat(0, SpecificHeat.Unit.KiloJoulePerKilogramCelsius)
    ''' <summary>
    ''' SteamProduction takes an extra argument, 2257, between the value and the unit; all three
    ''' modules pass the same number.
    ''' </summary>
    Public SteamProductionUnit As SteamProduction = New SteamProduction(0, 2257, SteamProduction.Unit.BaseUnit)
    Public SpecificConsumptionCompressedAirUnit As SpecificConsumptionCompressedAir = New SpecificConsumptionCompressedAir(0, SpecificConsumptionCompressedAir.Unit.HpPer100ACFM)
    Public SpecificConsumptionRefrigerationUnit As SpecificConsumptionRefrigeration = New SpecificConsumptionRefrigeration(0, SpecificConsumptionRefrigeration.Unit.KWPerTR)
    ''' <summary>
    ''' A liquid volume flow is built with a zero Density as well as its unit.
    ''' </summary>
    Public VolumeFlowLiquidUnit As VolumeFlowLiquid = New VolumeFlowLiquid(0, New Density(0), VolumeFlowLiquid.Unit.LitrePerMinute)
    ''' <summary>
    ''' The gas volume flow receives a zero Density, plus Decimal.MaxValue both as molecular weight
    ''' and as the fourth argument. All three modules pass these same arguments.
    ''' </summary>
    Public VolumeFlowGasUnit As VolumeFlowGas = New VolumeFlowGas(0, New Density(0), New MolecularWeight(Decimal.MaxValue), Decimal.MaxValue, VolumeFlowGas.Unit.CubicMetrePerHour)
    Public MassCostUnit As MassCost = New MassCost(0, MassCost.Unit.DollarPerMetricTon)
    Public MassCostTimeUnit As MassCostTime = New MassCostTime(0, MassCostTime.Unit.TonPerYear)
    Public FuelConsumptionUnit As FuelConsumption = New FuelConsumption(0, FuelConsumption.Unit.Gigajoule)
    Public LatentHeatUnit As LatentHeat = New LatentHeat(0, LatentHeat.Unit.KiloJouleKilo)
    Public Length As Length = New Length(0, Length.Unit.Millimetre)
    Public DryWetUnit As DryWet = New DryWet(0, DryWet.Unit.Dry)
    Public HeatLoadPerMassUnit As HeatLoadPerMass = New HeatLoadPerMass(0, HeatLoadPerMass.Unit.GJPerton)
    Public HeatCapacityFlowRateUnit As HeatCapacityFlowRate = New HeatCapacityFlowRate(0, HeatCapacityFlowRate.Unit.KiloWattPerCelsius)
    Public Percentage As Percentage = New Percentage(0, Percentage.Unit.Percentage)
    Public Distance As Distance = New Distance(0, Distance.Unit.Metre)
End Module

''' <summary>
''' Names its surface field Surface rather than SurfaceUnit and has no Distance, so code that picks
''' a field by name across modules must allow for both differences.
''' </summary>
Public Module ImperialUnits
    Public TemperatureUnit As Temperature = New Temperature(0, Temperature.Unit.Fahrenheit)
    Public DeltaTemperatureUnit As DeltaTemperature = New DeltaTemperature(0, DeltaTemperature.Unit.Fahrenheit)
    ''' <summary>
    ''' Pressure uses psiG here, while PressureDropUnit below uses psi, the only psi unit
    ''' PressureDrop.Unit offers.
    ''' </summary>
    Public PressureUnit As Pressure = New Pressure(0, Pressure.Unit.psiG)
    Public PressureDropUnit As PressureDrop = New PressureDrop(0, PressureDrop.Unit.psi)
    Public DensityUnit As Density = New Density(0, Density.Unit.PoundsPerCubicFoot)
    Public ElectricPowerUnit As ElectricPower = New ElectricPower(0, ElectricPower.Unit.HorsePower)
    Public EnergyCostUnit As EnergyCost = New EnergyCost(0, EnergyCost.EnergyUnit.DollarPerMMBtu)
    ''' <summary>
    ''' Tons of refrigeration, the same as DefaultUnits; SIUnits uses kW.
    ''' </summary>
    Public CoolingLoadUnit As CoolingLoad = New CoolingLoad(0, CoolingLoad.Unit.TonRefrigeration)
    Public MassFlowUnit As MassFlow = New MassFlow(0, MassFlow.Unit.KiloPoundsPerHour)
    Public MolecularWeightUnit As MolecularWeight = New MolecularWeight(0, MolecularWeight.Unit.PoundPerPoundMol)
    Public HeatLoadUnit As HeatLoad = New HeatLoad(0, HeatLoad.Unit.MMBTUPerHour)
    Public HeatTransferCoefficientUnit As HeatTransferCoefficient = New HeatTransferCoefficient(0, HeatTransferCoefficient.Unit.BtuPerHourSquareFeetFahrenheit)
    Public SpecificHeatUnit As SpecificHeat = New SpecificHeat(0, SpecificHeat.Unit.BTUPerPoundsFahrenheit)
    ''' <summary>
    ''' The same 2257 as the other modules, with MMBtuPerHours as the unit.
    ''' </summary>
    Public SteamProductionUnit As SteamProduction = New SteamProduction(0, 2257, SteamProduction.Unit.MMBtuPerHours)
    ''' <summary>
    ''' Keeps HpPer100ACFM, the same as DefaultUnits, while SIUnits switches to KWPerSm3PerSec.
    ''' </summary>
    Public SpecificConsumptionCompressedAirUnit As SpecificConsumptionCompressedAir = New SpecificConsumptionCompressedAir(0, SpecificConsumptionCompressedAir.Unit.HpPer100ACFM)
    Public SpecificConsumptionRefrigerationUnit As SpecificConsumptionRefrigeration = New SpecificConsumptionRefrigeration(0, SpecificConsumptionRefrigeration.Unit.BHPPerTR)
    Public VolumeFlowLiquidUnit As VolumeFlowLiquid = New VolumeFlowLiquid(0, New Density(0), VolumeFlowLiquid.Unit.USGallonPerMinute)
    Public VolumeFlowGasUnit As VolumeFlowGas = New VolumeFlowGas(0, New Density(0), New MolecularWeight(Decimal.MaxValue), Decimal.MaxValue, VolumeFlowGas.Unit.cfm)
    Public MassCostUnit As MassCost = New MassCost(0, MassCost.Unit.DollarPerKiloPound)
    Public MassCostTimeUnit As MassCostTime = New MassCostTime(0, MassCostTime.Unit.KiloPoundPerYear)
    Public Surface As Surface = New Surface(0, Surface.Unit.SquareFeet)
    Public SurfaceCostUnit As SurfaceCost = New SurfaceCost(0, SurfaceCost.Unit.DollarPerSquareFeet)
    Public FuelConsumptionUnit As FuelConsumption = New FuelConsumption(0, FuelConsumption.Unit.MMBTU)
    Public LatentHeatUnit As LatentHeat = New LatentHeat(0, LatentHeat.Unit.BTUPounds)
    Public Length As Length = New Length(0, Length.Unit.Inch)
    ''' <summary>
    ''' DryWet is Dry in all three modules.
    ''' </summary>
    Public DryWetUnit As DryWet = New DryWet(0, DryWet.Unit.Dry)
    Public HeatLoadPerMassUnit As HeatLoadPerMass = New HeatLoadPerMass(0, HeatLoadPerMass.Unit.MMBtuPerton)
    Public HeatCapacityFlowRateUnit As HeatCapacityFlowRate = New HeatCapacityFlowRate(0, HeatCapacityFlowRate.Unit.BtuPerFarenheitHour)
    Public Percentage As Percentage = New Percentage(0, Percentage.Unit.Percentage)
End Module

''' <summary>
''' Apart from the three fields noted on DefaultUnits, the units match that module; Distance is not
''' declared.
''' </summary>
Public Module SIUnits
    Public TemperatureUnit As Temperature = New Temperature(0, Temperature.Unit.Celsius)
    Public DeltaTemperatureUnit As DeltaTemperature = New DeltaTemperature(0, DeltaTemperature.Unit.Celsius)
    Public PressureUnit As Pressure = New Pressure(0, Pressure.Unit.KiloPascal)
    Public PressureDropUnit As PressureDrop = New PressureDrop(0, PressureDrop.Unit.KiloPascal)
    Public DensityUnit As Density = New Density(0, Density.Unit.BaseUnit)
    Public ElectricPowerUnit As ElectricPower = New ElectricPower(0, ElectricPower.Unit.KiloWatt)
    Public EnergyCostUnit As EnergyCost = New EnergyCost(0, EnergyCost.EnergyUnit.DollarPerGigaJoule)
    ''' <summary>
    ''' Kilowatts, where the other two modules use tons of refrigeration.
    ''' </summary>
    Public CoolingLoadUnit As CoolingLoad = New CoolingLoad(0, CoolingLoad.Unit.KiloWatt)
    Public MassFlowUnit As MassFlow = New MassFlow(0, MassFlow.Unit.KiloPerMinute)
    Public MolecularWeightUnit As MolecularWeight = New MolecularWeight(0, MolecularWeight.Unit.GramPerMol)
    Public HeatLoadUnit As HeatLoad = New HeatLoad(0, HeatLoad.Unit.KiloWatt)
    Public HeatTransferCoefficientUnit As HeatTransferCoefficient = New HeatTransferCoefficient(0, HeatTransferCoefficient.Unit.KiloJouleHourSquareMetreCelsius)
    Public SpecificHeatUnit As SpecificHeat = New SpecificHeat(0, SpecificHeat.Unit.KiloJoulePerKilogramCelsius)
    Public SteamProductionUnit As SteamProduction = New SteamProduction(0, 2257, SteamProduction.Unit.BaseUnit)
    ''' <summary>
    ''' The only module using a per-standard-cubic-metre-per-second unit here; the others use
    ''' HpPer100ACFM.
    ''' </summary>
    Public SpecificConsumptionCompressedAirUnit As SpecificConsumptionCompressedAir = New SpecificConsumptionCompressedAir(0, SpecificConsumptionCompressedAir.Unit.KWPerSm3PerSec)
    Public SurfaceUnit As Surface = New Surface(0, Surface.Unit.SquareMetre)
    Public SurfaceCostUnit As SurfaceCost = New SurfaceCost(0, SurfaceCost.Unit.DollarPerSquareMetre)
    Public SpecificConsumptionRefrigerationUnit As SpecificConsumptionRefrigeration = New SpecificConsumptionRefrigeration(0, SpecificConsumptionRefrigeration.Unit.KWPerTR)
    Public VolumeFlowLiquidUnit As VolumeFlowLiquid = New VolumeFlowLiquid(0, New Density(0), VolumeFlowLiquid.Unit.LitrePerMinute)
    Public VolumeFlowGasUnit As VolumeFlowGas = New VolumeFlowGas(0, New Density(0), New MolecularWeight(Decimal.MaxValue), Decimal.MaxValue, VolumeFlowGas.Unit.CubicMetrePerHour)
    Public MassCostUnit As MassCost = New MassCost(0, MassCost.Unit.DollarPerMetricTon)
    Public MassCostTimeUnit As MassCostTime = New MassCostTime(0, MassCostTime.Unit.TonPerYear)
    Public FuelConsumptionUnit As FuelConsumption = New FuelConsumption(0, FuelConsumption.Unit.Gigajoule)
    Public LatentHeatUnit As LatentHeat = New LatentHeat(0, LatentHeat.Unit.KiloJouleKilo)
    Public Length As Length = New Length(0, Length.Unit.Millimetre)
    Public DryWetUnit As DryWet = New DryWet(0, DryWet.Unit.Dry)
    Public HeatLoadPerMassUnit As HeatLoadPerMass = New HeatLoadPerMass(0, HeatLoadPerMass.Unit.GJPerton)
    ''' <summary>
    ''' Kilojoules per degree Celsius per hour, where DefaultUnits uses kilowatts per degree
    ''' Celsius.
    ''' </summary>
    Public HeatCapacityFlowRateUnit As HeatCapacityFlowRate = New HeatCapacityFlowRate(0, HeatCapacityFlowRate.Unit.KiloJoulePerCelsiusHour)
    Public Percentage As Percentage = New Percentage(0, Percentage.Unit.Percentage)
End Module

End Namespace

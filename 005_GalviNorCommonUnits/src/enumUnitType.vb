''' <summary>
''' A serializable list of physical quantity kinds, each with a fixed explicit number; stored or
''' serialized values keep their meaning only while these numbers stay unchanged, and None (0) is
''' the default for an unset field.
''' </summary>
<Serializable()>
Public Enum enumUnitType
    None = 0
    CoolingLoad = 1
    DeltaTemperature = 2
    Density = 3
    ElectricPower = 4
    HeatingValue = 5
    HeatLoad = 6
    MassFlow = 7
    MolecularWeight = 8
    Pressure = 9
    PressureDrop = 10
    SpecificConsumptionCompressedAir = 11
    SpecificConsumptionRefrigeration = 12
    SpecificHeat = 13
    SteamProduction = 14
    Temperature = 15
    VolumeFlowGas = 16
    VolumeFlowLiquid = 17
    MassCost = 18
    MassCostTime = 19
    FuelConsumption = 20
    Surface = 21
    LatentHeat = 22
    Humidity = 23
    DryWet = 24
    HeatCapacityFlowRate = 25
    Length = 26
    Percentage = 27
    AnnualMassFlow = 28
    AnnualHeatRate = 29
End Enum

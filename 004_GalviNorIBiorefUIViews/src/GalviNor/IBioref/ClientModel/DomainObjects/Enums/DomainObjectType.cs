namespace GalviNor.IBioref.ClientModel.DomainObjects.Enums
{
    /// <summary>
    /// Kinds of domain objects a biopathway can hold. None stands for a type that is not one of
    /// them.
    /// </summary>
    public enum DomainObjectType
    {
        None,
        BiorefinerySystem,
        KraftMill,
        TMPMill,
        Sawmill,
        PowerTurbine,
        LiquidHotWaterExtraction,
        Organosolv,
        DiluteAcidHydrolysis,
        LignoBoost,
        LignoForce,
        SequentialLiquidLigninRecoveryPurification,
        ElectrochemicalLigninRecovery,
        AerobicTreatmentActivatedSludge,
        HybridTreatment,
        AerobicTreatmentAeratedLagoon,
        PowerBoiler,
        AnaerobicDigestion,
        ThermalFastPyrolysis,
        CatalyticFastPyrolysis,
        FixedBedGasifier,
        HybridGasifier,
        CirculatingFluidizedBedGasifier,
        Biocrude,
        DropInFuel,
        NaturalGasReforming,
        BiogasReforming,
        SyngasReforming,
        Alkaline,
        Biomass,
        GasFeedstock,
        Hydrogen,
        Electricity,
        Fuel,
        Steam,
        Water
    }
}

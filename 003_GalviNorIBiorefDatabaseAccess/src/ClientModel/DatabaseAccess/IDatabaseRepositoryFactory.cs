/*
 * Declares one creation method for each repository the client model reads places, biopathways,
 * products, wages, multipliers and impacts from. The tests' DatabaseRepositoryFactory offers these
 * same methods and needs no arguments. In the tests it is built before any rows exist, yet the
 * repositories it creates afterwards return the rows inserted in between.
 */
using GalviNor.IBioref.ClientModel.DatabaseAccess.Repositories;

namespace GalviNor.IBioref.ClientModel.DatabaseAccess
{
    public interface IDatabaseRepositoryFactory
    {
        ICountryRepository CreateCountryRepository();

        ICountrySubdivisionRepository CreateCountrySubdivisionRepository();

        IRegionSubdivisionRepository CreateRegionSubdivisionRepository();

        ISurroundingRegionRepository CreateSurroundingRegionRepository();

        IRegionSocioEconomicStatisticRepository CreateRegionSocioEconomicStatisticRepository();

        IUtilityAndMillAndTechnologyTypeRepository CreateUtilityAndMillAndTechnologyTypeRepository();

        IProductTypeRepository CreateProductTypeRepository();

        IProductPortfolioRepository CreateProductPortfolioRepository();

        ICompetitiveProductCountrySubdivisionMetricsRepository CreateCompetitiveProductCountrySubdivisionMetricsRepository();

        ICompetitiveProductTypeRepository CreateCompetitiveProductTypeRepository();

        IBiopathwayOptionModelRepository CreateBiopathwayOptionModelRepository();

        IBiopathwaySubOptionModelRepository CreateBiopathwaySubOptionModelRepository();

        IBiopathwayModelRepository CreateBiopathwayModelRepository();

        /// <summary>
        /// Unlike its siblings, this name has no Repository suffix, and callers use it exactly as
        /// written.
        /// </summary>
        IBiopathwayGeographicalInformationRepository CreateBiopathwayGeographicalInformation();

        IBiopathwayLaborRepository CreateBiopathwayLaborRepository();

        IWageRepository CreateWageRepository();

        IMultiplierRepository CreateMultiplierRepository();

        ILCAImpactRepository CreateLCAImpactRepository();

        IImpactCategoryTypeRepository CreateImpactCategoryTypeRepository();
    }
}

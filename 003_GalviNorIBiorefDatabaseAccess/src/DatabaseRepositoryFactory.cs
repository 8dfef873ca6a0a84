/*
 * Hands out the data-access repositories behind the client-side interfaces. Every Create method
 * builds a new repository on each call and keeps nothing, so two calls never share an instance.
 * Whatever context a repository uses comes from its own constructor or from its base class.
 */
using GalviNor.IBioref.ClientModel.DatabaseAccess;
using GalviNor.IBioref.ClientModel.DatabaseAccess.Repositories;
using GalviNor.IBioref.DatabaseAccess.Repositories;

namespace GalviNor.IBioref.DatabaseAccess
{
	public class DatabaseRepositoryFactory : IDatabaseRepositoryFactory
	{
		public ICountryRepository CreateCountryRepository()
		{
			return new CountryRepository();
		}

		public ICountrySubdivisionRepository CreateCountrySubdivisionRepository()
		{
			return new CountrySubdivisionRepository();
		}

		public IRegionSubdivisionRepository CreateRegionSubdivisionRepository()
		{
			return new RegionSubdivisionRepository();
		}

		public ISurroundingRegionRepository CreateSurroundingRegionRepository()
		{
			return new SurroundingRegionRepository();
		}

		public IRegionSocioEconomicStatisticRepository CreateRegionSocioEconomicStatisticRepository()
		{
			return new RegionSocioEconomicStatisticRepository();
		}

		public IUtilityAndMillAndTechnologyTypeRepository CreateUtilityAndMillAndTechnologyTypeRepository()
		{
			return new UtilityAndMillAndTechnologyTypeRepository();
		}

		public IProductTypeRepository CreateProductTypeRepository()
		{
			return new ProductTypeRepository();
		}

		public IProductPortfolioRepository CreateProductPortfolioRepository()
		{
			return new ProductPortfolioRepository();
		}

		public ICompetitiveProductCountrySubdivisionMetricsRepository CreateCompetitiveProductCountrySubdivisionMetricsRepository()
		{
			return new CompetitiveProductCountrySubdivisionMetricsRepository();
		}

		public ICompetitiveProductTypeRepository CreateCompetitiveProductTypeRepository()
		{
			return new CompetitiveProductTypeRepository();
		}

		public IBiopathwayOptionModelRepository CreateBiopathwayOptionModelRepository()
		{
			return new BiopathwayOptionModelRepository();
		}

		public IBiopathwaySubOptionModelRepository CreateBiopathwaySubOptionModelRepository()
		{
			// BiopathwaySubOptionModelRepository's constructor creates a new BiorefDbContext, so
			// each call here brings its own context and connection.
			return new BiopathwaySubOptionModelRepository();
		}

		public IBiopathwayModelRepository CreateBiopathwayModelRepository()
		{
			return new BiopathwayModelRepository();
		}

		public IBiopathwayGeographicalInformationRepository CreateBiopathwayGeographicalInformation()
		{
			return new BiopathwayGeographicalInformationRepository();
		}

        public IBiopathwayLaborRepository CreateBiopathwayLaborRepository()
        {
            // This repository's GetBy result is a query that runs only when enumerated, against
            // the context of the repository created here.
            return new BiopathwayLaborRepository();
        }

        public IWageRepository CreateWageRepository()
		{
			return new WageRepository();
		}

		public IMultiplierRepository CreateMultiplierRepository()
		{
			return new MultiplierRepository();
		}

		public ILCAImpactRepository CreateLCAImpactRepository()
		{
			// LCAImpactRepository likewise builds a fresh BiorefDbContext in its constructor, so
			// every call here gets a separate context.
			return new LCAImpactRepository();
		}

		public IImpactCategoryTypeRepository CreateImpactCategoryTypeRepository()
		{
			// ImpactCategoryTypeRepository also gets a new context per call, and the entities it
			// loads are tracked only by that context.
			return new ImpactCategoryTypeRepository();
		}
	}
}

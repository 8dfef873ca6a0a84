/*
 * Checks that repositories from DatabaseRepositoryFactory read back rows that each test writes
 * into its own fresh SQLite database through TestDatabase.Add. Each test opens a TestDatabase in a
 * using block: its constructor points the DatabaseFullPath setting at the new file, and its
 * Dispose clears the setting and deletes the file. Rows are linked by the Ids that Add returns,
 * and results are cast to concrete model types to read their columns. Lookups with keys or Ids
 * that were never inserted cover the empty case: null for entities, NaN for numeric metrics.
 */
using System.Linq;
using GalviNor.IBioref.DatabaseAccess.Models;
using Xunit;

namespace GalviNor.IBioref.DatabaseAccess.Tests
{
    /// <summary>
    /// Shares the TestDatabase collection with the other database tests, so xUnit runs them one at
    /// a time, since they all change the same DatabaseFullPath setting.
    /// </summary>
    [Collection(nameof(TestDatabase))]
    public class ProductTests
    {
        /// <summary>
        /// xUnit builds a new class instance per test, so each test gets its own factory;
        /// repositories are created inside the using block, after the setting names that test's
        /// file.
        /// </summary>
        private readonly DatabaseRepositoryFactory _Factory = new DatabaseRepositoryFactory();

        [Fact]
        public void EnumLinkedRowsAreFoundByTheirEnumKey()
        {
            using (var db = new TestDatabase())
            {
                // The four tables take the same NameResourceKey and EnumKey columns here, and each
                // gets keys 3 and 7, with the table name plus the key as its resource key.
                foreach (var table in new[] { "UtilityAndMillAndTechnologyType", "BiopathwayOption", "BiopathwaySubOption", "ImpactCategoryType" })
                {
                    db.Add(table, "NameResourceKey", table + "3", "EnumKey", 3);
                    db.Add(table, "NameResourceKey", table + "7", "EnumKey", 7);
                }

                // Key 7 must pick the second row, UtilityAndMillAndTechnologyType7, not the first.
                Assert.Equal("UtilityAndMillAndTechnologyType7", ((EnumLinkedModel)_Factory.CreateUtilityAndMillAndTechnologyTypeRepository().GetUtilityAndMillAndTechnologyTypeByEnumKey(7)).NameResourceKey);
                // No row has EnumKey 5, so the lookup gives null rather than throwing.
                Assert.Null(_Factory.CreateUtilityAndMillAndTechnologyTypeRepository().GetUtilityAndMillAndTechnologyTypeByEnumKey(5));
                Assert.Equal("BiopathwayOption7", ((EnumLinkedModel)_Factory.CreateBiopathwayOptionModelRepository().GetByEnumKey(7)).NameResourceKey);
                Assert.Equal("BiopathwaySubOption3", ((EnumLinkedModel)_Factory.CreateBiopathwaySubOptionModelRepository().GetByEnumKey(3)).NameResourceKey);
                Assert.Equal("ImpactCategoryType7", ((EnumLinkedModel)_Factory.CreateImpactCategoryTypeRepository().GetByEnumKey(7)).NameResourceKey);
                Assert.Null(_Factory.CreateImpactCategoryTypeRepository().GetByEnumKey(5));
            }
        }

        [Fact]
        public void ProductTypesAreFoundByASetOfEnumKeys()
        {
            using (var db = new TestDatabase())
            {
                // Keys 1, 2 and 3 give prices 10, 20 and 30, and only key 2 is marked as a
                // biofuel.
                foreach (var key in new[] { 1, 2, 3 })
                    db.Add("ProductType", "NameResourceKey", "Product" + key, "EnumKey", key, "UnitTypeEnumKey", 0, "LHV", 0.0, "Density", 0.0,
                        "IsBiofuel", key == 2, "IsDensityCalculated", false, "AdmissibleVolumeBiofuelIncentiveOnProduction", 0.0,
                        "AdmissibleVolumeBiofuelBlenderTaxCredit", 0.0, "IncentiveValueBiofuelIncentiveOnProduction", 0.0,
                        "CarbonIntensityBenchmarkBiofuelIncentiveOnGHGEmissionsReduction", 0.0, "TaxCreditBiofuelBlenderTaxCredit", 0.0, "Price", 10.0 * key);

                // Key 9 has no row and is left out of the result; sorting by EnumKey fixes the
                // order that the assertions below index into, whatever order the repository
                // returns.
                var productTypes = _Factory.CreateProductTypeRepository().GetProductTypeByEnumKeys(new[] { 2, 3, 9 }).Cast<ProductType>().OrderBy(p => p.EnumKey).ToList();

                Assert.Equal(new[] { "Product2", "Product3" }, productTypes.Select(p => p.NameResourceKey));
                // After sorting, index 0 is key 2, the one biofuel, and index 1 is key 3 with
                // price 10.0 * 3 = 30.
                Assert.True(productTypes[0].IsBiofuel);
                Assert.Equal(30.0, productTypes[1].Price);
            }
        }

        [Fact]
        public void ACompetitiveProductTypeComesWithItsCategorySectorAndComposition()
        {
            using (var db = new TestDatabase())
            {
                // The helper also adds the industry sector with code 221 and the category Fossil
                // that the assertions below read.
                var competitiveProductType = AddCompetitiveProductType(db, 4);
                var feedstock = db.Add("Feedstock", "NameResourceKey", "Wood");
                // Links the one feedstock to the competitive product type with coefficient 0.8, so
                // the composition list should hold exactly this row.
                db.Add("CompetitiveProductComposition", "CompetitiveProductTypeId", competitiveProductType, "FeedstockId", feedstock, "Coefficient", 0.8, "TransportDistance", 120.0);

                var found = _Factory.CreateCompetitiveProductTypeRepository().GetByEnumKey(4);

                Assert.Equal("Fossil", ((EnumLinkedModel)found.Category).NameResourceKey);
                Assert.Equal("221", ((IndustrySector)found.IndustrySector).Code);
                // Assert.Single fails if the repository returns no composition or more than one,
                // and returns the single item.
                var composition = Assert.Single(found.CompositionModels);
                Assert.Equal(0.8, ((CompetitiveProductCompositionModel)composition).Coefficient);
                Assert.Equal("Wood", ((FeedstockModel)composition.FeedstockModel).NameResourceKey);
            }
        }

        [Fact]
        public void ProductPortfoliosAreFoundDefaultNonDefaultAndExact()
        {
            using (var db = new TestDatabase())
            {
                var technology = db.Add("UtilityAndMillAndTechnologyType", "EnumKey", 1);
                var product = db.Add("ProductType", "EnumKey", 1, "UnitTypeEnumKey", 0, "LHV", 0.0, "Density", 0.0, "IsBiofuel", true,
                    "IsDensityCalculated", false, "AdmissibleVolumeBiofuelIncentiveOnProduction", 0.0, "AdmissibleVolumeBiofuelBlenderTaxCredit", 0.0,
                    "IncentiveValueBiofuelIncentiveOnProduction", 0.0, "CarbonIntensityBenchmarkBiofuelIncentiveOnGHGEmissionsReduction", 0.0,
                    "TaxCreditBiofuelBlenderTaxCredit", 0.0, "Price", 1.0);
                // Each helper call adds its own sector and category rows, so the three types
                // differ only by EnumKey and Id.
                var diesel = AddCompetitiveProductType(db, 1);
                var gasoline = AddCompetitiveProductType(db, 2);
                var naturalGas = AddCompetitiveProductType(db, 3);
                // Gasoline is the only default, with ratio 0.7; diesel 0.5 and natural gas 0.9 are
                // the non-default rows, all for the same technology and product.
                foreach (var (competitiveProductType, ratio, isDefault) in new[] { (diesel, 0.5, false), (gasoline, 0.7, true), (naturalGas, 0.9, false) })
                    db.Add("ProductPortfolio", "UtilityAndMillAndTechnologyTypeId", technology, "ProductTypeId", product, "CompetitiveProductTypeId", competitiveProductType,
                        "DisplacementRatio", ratio, "MinimumDisplacementRatio", 0.0, "MaximumDisplacementRatio", 1.0, "IsDefaultCompetitiveProduct", isDefault);
                var portfolios = _Factory.CreateProductPortfolioRepository();

                Assert.Equal(0.7, ((ProductPortfolio)portfolios.GetProductPortfolioForDefaultCompetitiveProductType(technology, product)).DisplacementRatio);
                // The non-default ratios are sorted before comparing, so the repository's order
                // does not matter.
                Assert.Equal(new[] { 0.5, 0.9 }, portfolios.GetProductPortfoliosForNonDefaultCompetitiveProductType(technology, product).Cast<ProductPortfolio>().Select(p => p.DisplacementRatio).OrderBy(r => r));
                Assert.Equal(0.9, ((ProductPortfolio)portfolios.GetProductPortfolio(technology, product, naturalGas)).DisplacementRatio);
                // ProductType holds one row, so product + 1 is an Id with no portfolio and the
                // default lookup gives null.
                Assert.Null(portfolios.GetProductPortfolioForDefaultCompetitiveProductType(technology, product + 1));
            }
        }

        [Fact]
        public void GhgIntensityAndEmissionFactorsAreNaNWhenMissing()
        {
            using (var db = new TestDatabase())
            {
                var subdivision = db.AddCountrySubdivision();
                var competitiveProductType = AddCompetitiveProductType(db, 1);
                db.Add("CompetitiveProductCountrySubdivisionMetrics", "CompetitiveProductTypeId", competitiveProductType, "CountrySubdivisionId", subdivision,
                    "GHGIntensity", 94.0, "EmissionFactors", 2.7);
                var metrics = _Factory.CreateCompetitiveProductCountrySubdivisionMetricsRepository();

                Assert.Equal(94.0, metrics.GetGHGIntensity(competitiveProductType, subdivision));
                Assert.Equal(2.7, metrics.GetEmissionFactors(competitiveProductType, subdivision));
                // Shifting either Id by one leaves no matching row, and the repository answers
                // with NaN instead of throwing or returning zero.
                Assert.True(double.IsNaN(metrics.GetGHGIntensity(competitiveProductType, subdivision + 1)));
                Assert.True(double.IsNaN(metrics.GetEmissionFactors(competitiveProductType + 1, subdivision)));
            }
        }

        [Fact]
        public void LcaUnitImpactIsNaNWhenMissing()
        {
            using (var db = new TestDatabase())
            {
                var subdivision = db.AddCountrySubdivision();
                var competitiveProductType = AddCompetitiveProductType(db, 1);
                var climateChange = db.Add("ImpactCategoryType", "EnumKey", 1);
                var waterUse = db.Add("ImpactCategoryType", "EnumKey", 2);
                // Only the climate change category gets an impact row; water use exists as a
                // category but has none, so its lookup gives NaN.
                db.Add("LCAImpact", "CompetitiveProductTypeId", competitiveProductType, "CountrySubdivisionId", subdivision, "ImpactCategoryTypeId", climateChange, "UnitImpactValue", 3.2);
                var impacts = _Factory.CreateLCAImpactRepository();

                Assert.Equal(3.2, impacts.GetUnitImpactValue(competitiveProductType, subdivision, climateChange));
                Assert.True(double.IsNaN(impacts.GetUnitImpactValue(competitiveProductType, subdivision, waterUse)));
            }
        }

        /// <summary>
        /// Returns the new competitive product type's Id. Each call also inserts a fresh
        /// IndustrySector 221 and CompetitiveProductCategory Fossil with EnumKey 1, so repeated
        /// calls leave duplicate rows that differ only by Id.
        /// </summary>
        private static int AddCompetitiveProductType(TestDatabase db, int enumKey)
        {
            var sector = db.Add("IndustrySector", "Code", "221");
            var category = db.Add("CompetitiveProductCategory", "NameResourceKey", "Fossil", "EnumKey", 1);
            return db.Add("CompetitiveProductType", "EnumKey", enumKey, "FullProductionCost", 1.0, "IndustrySectorId", sector, "CategoryId", category);
        }
    }
}

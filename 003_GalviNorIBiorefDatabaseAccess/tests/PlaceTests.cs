/*
 * Checks that the place repositories return countries, subdivisions, regions, region subdivisions,
 * surrounding-region links and statistics, with the navigation between them filled in. Each test
 * builds its rows in a TestDatabase inside a using block. AddCountrySubdivision returns a
 * subdivision id, and the assertions show it creates one country at latitude 56 and a Quebec
 * subdivision of type Province with zoom 5. Casting to the concrete model classes exposes fields
 * the interfaces lack.
 */
using System.Linq;
using GalviNor.IBioref.DatabaseAccess.Models;
using Xunit;

namespace GalviNor.IBioref.DatabaseAccess.Tests
{
    [Collection(nameof(TestDatabase))]
    public class PlaceTests
    {
        private readonly DatabaseRepositoryFactory _Factory = new DatabaseRepositoryFactory();

        [Fact]
        public void CountriesComeWithTheirSubdivisions()
        {
            using (var db = new TestDatabase())
            {
                db.AddCountrySubdivision();

                var countries = _Factory.CreateCountryRepository();

                // Count and enumeration agree on the single country.
                Assert.Equal(1, countries.Count);
                var country = Assert.Single(countries);
                Assert.Equal(56.0, country.Latitude);
                // The country's subdivisions arrive through navigation, with their type loaded as
                // well.
                var subdivision = Assert.Single(country.CountrySubdivisions);
                Assert.Equal("Quebec", ((CountrySubdivision)subdivision).NameResourceKey);
                Assert.Equal("Province", ((CountrySubdivisionType)subdivision.CountrySubdivisionType).NameResourceKey);
            }
        }

        [Fact]
        public void ASubdivisionComesWithItsBorderCoordinatesGroupedByOrder()
        {
            using (var db = new TestDatabase())
            {
                var subdivision = db.AddCountrySubdivision();
                db.Add("CountrySubdivisionBorderCoordinates", "CountrySubdivisionId", subdivision, "Order", 1, "Latitude", 45.0, "Longitude", -74.0);
                db.Add("CountrySubdivisionBorderCoordinates", "CountrySubdivisionId", subdivision, "Order", 1, "Latitude", 46.0, "Longitude", -71.0);
                // The third point has Order 2 and no Longitude.
                db.Add("CountrySubdivisionBorderCoordinates", "CountrySubdivisionId", subdivision, "Order", 2, "Latitude", 49.0);

                var borders = Assert.Single(_Factory.CreateCountrySubdivisionRepository()).BorderCoordinates;

                var groups = borders.GroupBy(c => c.Order).OrderBy(g => g.Key).ToList();
                // After ordering by key, Order 1 holds two points and Order 2 holds one, giving
                // the counts 2 then 1.
                Assert.Equal(new[] { 2, 1 }, groups.Select(g => g.Count()));
                // groups[1] is Order 2, whose single point's Longitude stays null.
                Assert.Null(groups[1].Single().Longitude);
            }
        }

        [Fact]
        public void RegionSubdivisionsComeWithTheirRegionAndCountrySubdivision()
        {
            using (var db = new TestDatabase())
            {
                // The subdivision id from AddCountrySubdivision feeds the region row directly.
                var region = db.Add("Region", "Code", "04", "CountrySubdivisionId", db.AddCountrySubdivision());
                db.Add("RegionSubdivision", "NameResourceKey", "Trois-Rivieres", "RegionId", region, "Latitude", 46.3, "Longitude", -72.5, "Zoom", 9);

                var regionSubdivision = Assert.Single(_Factory.CreateRegionSubdivisionRepository());

                Assert.Equal(9, regionSubdivision.Zoom);
                Assert.Equal("04", ((Region)regionSubdivision.Region).Code);
                // The zoom of 5 set by AddCountrySubdivision is reached through two navigation
                // steps.
                Assert.Equal(5, regionSubdivision.Region.CountrySubdivision.Zoom);
            }
        }

        [Fact]
        public void ARegionsSurroundingRegionsAreTheLinksWhereItIsTheBase()
        {
            using (var db = new TestDatabase())
            {
                var subdivision = db.AddCountrySubdivision();
                var mauricie = db.Add("Region", "Code", "04", "CountrySubdivisionId", subdivision);
                var estrie = db.Add("Region", "Code", "05", "CountrySubdivisionId", subdivision);
                // A single link with 04 as the base and 05 as its neighbour.
                db.Add("SurroundingRegion", "BaseRegionId", mauricie, "SurroundingRegionId", estrie);

                var link = Assert.Single(_Factory.CreateSurroundingRegionRepository());
                var regions = Assert.Single(_Factory.CreateCountrySubdivisionRepository()).Regions.ToList();

                Assert.Equal("05", ((Region)link.Region).Code);
                Assert.Equal("04", ((Region)link.BaseRegion).Code);
                var neighbour = Assert.Single(regions.Single(r => ((Region)r).Code == "04").SurroundingRegions).Region;
                Assert.Equal("05", ((Region)neighbour).Code);
                // The link is not mirrored: 05 lists no surrounding regions, since it is never the
                // base.
                Assert.Empty(regions.Single(r => ((Region)r).Code == "05").SurroundingRegions);
            }
        }

        [Fact]
        public void StatisticsAreReachedFromTheirRegionAndSubdivision()
        {
            using (var db = new TestDatabase())
            {
                var subdivision = db.AddCountrySubdivision();
                db.Add("CountrySubdivisionStatistic", "CountrySubdivisionId", subdivision, "WoodSupply", 30.5, "OverallGhgReductionTarget", 0.4,
                    "HeavyIndustryGhgReductionTarget", 0.3, "PulpAndPaperGhgReductionTarget", 0.2, "AnnualGhgTypicalLightTransportation", 4.6);
                var region = db.Add("Region", "Code", "04", "CountrySubdivisionId", subdivision);
                db.Add("RegionSocioEconomicStatistic", "RegionId", region, "MedianTotalIncome", 41000.0);
                var drainage = db.Add("DrainageRegion", "NameResourceKey", "StLaurent", "AverageAnnualWaterYield", 450.0);
                db.Add("RegionEnvironmentalStatistic", "RegionId", region, "DrainageRegionId", drainage);

                var socioEconomic = Assert.Single(_Factory.CreateRegionSocioEconomicStatisticRepository());

                Assert.Equal(41000.0, ((RegionSocioEconomicStatistic)socioEconomic).MedianTotalIncome);
                // OverallNumberOfPeople was never set, so it reads back as null.
                Assert.Null(((RegionSocioEconomicStatistic)socioEconomic).OverallNumberOfPeople);
                // The region's back-reference hands back the very object the repository returned.
                Assert.Same(socioEconomic, socioEconomic.Region.SocioEconomicStatistic);
                Assert.Equal(450.0, ((DrainageRegion)socioEconomic.Region.EnvironmentalStatistic.DrainageRegion).AverageAnnualWaterYield);
                // One statistic row reaches the drainage region and the subdivision statistic
                // through its region.
                Assert.Equal(30.5, ((CountrySubdivisionStatistic)socioEconomic.Region.CountrySubdivision.Statistic).WoodSupply);
            }
        }
    }
}

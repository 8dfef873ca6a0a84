/*
 * Checks that the repositories find biopathways, their geographical information and labour rows,
 * wages and multipliers by their keys. Each test opens a TestDatabase in a using block and inserts
 * rows with Add, which returns the new row's id. It then asks the factory for a repository and
 * casts the results to the concrete model classes to read fields the interfaces lack. The
 * Collection attribute places these tests in the TestDatabase collection, so xUnit runs them one
 * at a time with the others in it rather than in parallel.
 */
using System.Linq;
using GalviNor.IBioref.DatabaseAccess.Models;
using Xunit;

namespace GalviNor.IBioref.DatabaseAccess.Tests
{
    [Collection(nameof(TestDatabase))]
    public class BiopathwayTests
    {
        /// <summary>
        /// Built before any rows exist, yet the repositories it makes after the inserts return
        /// those rows.
        /// </summary>
        private readonly DatabaseRepositoryFactory _Factory = new DatabaseRepositoryFactory();

        [Fact]
        public void ABiopathwayIsFoundByItsKeysWithItsGeographicalInformationAndLabour()
        {
            using (var db = new TestDatabase())
            {
                var subdivision = db.AddCountrySubdivision();
                var technology = db.Add("UtilityAndMillAndTechnologyType", "EnumKey", 1);
                var option = db.Add("BiopathwayOption", "EnumKey", 1);
                var subOption = db.Add("BiopathwaySubOption", "EnumKey", 1);
                var otherSubOption = db.Add("BiopathwaySubOption", "EnumKey", 2);
                // This decoy shares technology and option but has the other sub-option, so GetBy
                // must match on all three ids to return the second biopathway.
                db.Add("Biopathway", "UtilityAndMillAndTechnologyTypeId", technology, "BiopathwayOptionId", option, "BiopathwaySubOptionId", otherSubOption);
                var biopathway = db.Add("Biopathway", "UtilityAndMillAndTechnologyTypeId", technology, "BiopathwayOptionId", option, "BiopathwaySubOptionId", subOption);
                db.Add("BiopathwayGeographicalInformation", "BiopathwayId", biopathway, "CountrySubdivisionId", subdivision, "AverageWage", 52000.0, "PercentageOfTPC", 0.12);
                var operatorJob = db.Add("JobCategory", "Code", "OP", "ReferenceHeadcountTypeEnumKey", 0);
                // There are two integrated rows (10 and 3 workers) and one that is not (14).
                // Below, the false flag returns 3 and 10, and the true flag returns only 14.
                foreach (var (workers, isIntegrated) in new[] { (10.0, 1), (14.0, 0), (3.0, 1) })
                    db.Add("BiopathwayLabor", "BiopathwayId", biopathway, "JobCategoryId", operatorJob, "NumberOfWorker", workers, "IsIntegrated", isIntegrated,
                        "ReferenceCapacity", 1.0, "ScaleUpFactor", 0.6);

                var found = _Factory.CreateBiopathwayModelRepository().GetBy(technology, option, subOption);
                var information = _Factory.CreateBiopathwayGeographicalInformation().GetBy(biopathway, subdivision);
                var labor = _Factory.CreateBiopathwayLaborRepository();

                Assert.Equal(biopathway, ((BiopathwayModel)found).Id);
                Assert.Equal(1, ((EnumLinkedModel)found.BiopathwaySubOptionModel).EnumKey);
                Assert.Equal(52000.0, ((BiopathwayGeographicalInformation)information).AverageWage);
                // A subdivision id with no row gives null rather than an exception.
                Assert.Null(_Factory.CreateBiopathwayGeographicalInformation().GetBy(biopathway, subdivision + 1));
                // Sorted before comparing because the order of the returned rows is not asserted.
                Assert.Equal(new[] { 3.0, 10.0 }, labor.GetBy(biopathway, false).Cast<BiopathwayLabor>().Select(l => l.NumberOfWorker).OrderBy(n => n));
                Assert.Equal(14.0, ((BiopathwayLabor)labor.GetBy(biopathway, true).Single()).NumberOfWorker);
                // The labour row's JobCategory navigation comes back filled.
                Assert.Equal("OP", ((JobCategory)labor.GetBy(biopathway, true).Single().JobCategory).Code);
            }
        }

        [Fact]
        public void AWageIsFoundByJobCategoryAndSubdivision()
        {
            using (var db = new TestDatabase())
            {
                var quebec = db.AddCountrySubdivision();
                var ontario = db.AddCountrySubdivision("Ontario");
                var operatorJob = db.Add("JobCategory", "Code", "OP", "ReferenceHeadcountTypeEnumKey", 0);
                // The same job in two subdivisions, so GetBy must choose by subdivision, and
                // Ontario yields 58000.
                db.Add("Wage", "JobCategoryId", operatorJob, "CountrySubdivisionId", quebec, "Salary", 55000.0);
                db.Add("Wage", "JobCategoryId", operatorJob, "CountrySubdivisionId", ontario, "Salary", 58000.0);

                var wages = _Factory.CreateWageRepository();

                Assert.Equal(58000.0, ((Wage)wages.GetBy(operatorJob, ontario)).Salary);
                // An unknown job category id gives null.
                Assert.Null(wages.GetBy(operatorJob + 1, ontario));
            }
        }

        [Fact]
        public void AMultiplierIsFoundByIndustrySectorAndSubdivision()
        {
            using (var db = new TestDatabase())
            {
                var subdivision = db.AddCountrySubdivision();
                var forestry = db.Add("IndustrySector", "Code", "113");
                var paper = db.Add("IndustrySector", "Code", "322");
                db.Add("Multiplier", "IndustrySectorId", forestry, "CountrySubdivisionId", subdivision, "Direct", 1.2, "Total", 1.8);
                db.Add("Multiplier", "IndustrySectorId", paper, "CountrySubdivisionId", subdivision, "Direct", 1.4, "Total", 2.1);

                var multiplier = (Multiplier)_Factory.CreateMultiplierRepository().GetBy(paper, subdivision);

                Assert.Equal(2.1, multiplier.Total);
                // The navigation goes round from the multiplier to its subdivision and back
                // through Multipliers. Picking the row with Total 2.1 leads to sector code 322.
                Assert.Equal("322", ((IndustrySector)multiplier.CountrySubdivision.Multipliers.Single(m => ((Multiplier)m).Total == 2.1).IndustrySector).Code);
            }
        }
    }
}

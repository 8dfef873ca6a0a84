/*
 * Checks that edits to entities found through repository lookups are written to the database file,
 * and that each repository reads whichever database the DatabaseFullPath setting names when it is
 * created.
 */
using System;
using GalviNor.IBioref.DataAccess.Properties;
using GalviNor.IBioref.DatabaseAccess.Models;
using Xunit;

namespace GalviNor.IBioref.DatabaseAccess.Tests
{
    /// <summary>
    /// Shares the TestDatabase collection because the second test switches the shared setting
    /// directly.
    /// </summary>
    [Collection(nameof(TestDatabase))]
    public class RepositoryTests
    {
        private readonly DatabaseRepositoryFactory _Factory = new DatabaseRepositoryFactory();

        [Fact]
        public void AnEditToAnEntityFoundByALookupIsSaved()
        {
            using (var db = new TestDatabase())
            {
                var subdivision = db.AddCountrySubdivision();
                var operatorJob = db.Add("JobCategory", "Code", "OP", "ReferenceHeadcountTypeEnumKey", 0);
                db.Add("Wage", "JobCategoryId", operatorJob, "CountrySubdivisionId", subdivision, "Salary", 55000.0);
                db.Add("BiopathwayOption", "NameResourceKey", "Old", "EnumKey", 2);
                var wages = _Factory.CreateWageRepository();
                var options = _Factory.CreateBiopathwayOptionModelRepository();

                ((Wage)wages.GetBy(operatorJob, subdivision)).Salary = 60000.0;
                // The edited entity came from this same repository instance, and saving through it
                // must reach the file that the raw SQL below reads.
                wages.SaveChanges();
                ((BiopathwayOptionModel)options.GetByEnumKey(2)).NameResourceKey = "New";
                options.SaveChanges();

                Assert.Equal(60000.0, db.Scalar("SELECT Salary FROM Wage WHERE JobCategoryId = @p0", operatorJob));
                Assert.Equal("New", db.Scalar("SELECT NameResourceKey FROM BiopathwayOption WHERE EnumKey = @p0", 2));
            }
        }

        [Fact]
        public void TheDatabaseChosenThroughTheSettingIsTheOneRead()
        {
            using (var first = new TestDatabase())
            using (var second = new TestDatabase())
            {
                first.AddCountrySubdivision("Quebec");
                second.AddCountrySubdivision("Ontario");
                second.AddCountrySubdivision("Manitoba");

                // The second TestDatabase set the setting last, so it is pointed back at the first
                // file here; the first holds one subdivision and the second two.
                Settings.Default.DatabaseFullPath = first.FullPath;
                Assert.Equal(1, _Factory.CreateCountrySubdivisionRepository().Count);
                Settings.Default.DatabaseFullPath = second.FullPath;
                Assert.Equal(2, _Factory.CreateCountrySubdivisionRepository().Count);
            }
        }
    }
}

/*
 * Tests the composition root. MainWindowFactory must set up every service that start-up reads.
 * PostInstallationInitializer.Refresh must then replace the static data-access services once
 * Settings.Default.DatabaseFullPath points elsewhere. The second test builds a throwaway SQLite
 * database from the IBioref.sql script beside the test binaries, with one Country row, so both
 * services can be shown to read that file.
 */
using System;
using System.Data.SQLite;
using System.IO;
using System.Linq;
using GalviNor.IBioref.DataAccess.Properties;
using GalviNor.IBioref.Domain.BusinessLogic;
using GalviNor.IBioref.Domain.Utilities.Services;
using GalviNor.IBioref.UI.CompositionRoot;
using Xunit;

namespace GalviNor.IBioref.UI.Tests
{
    public class CompositionRootTests
    {
        [Fact]
        public void MainWindowFactory_ResolvesWhatStartUpUses()
        {
            var factory = new MainWindowFactory();

            Assert.NotNull(factory.CreateRestoreService());
            Assert.NotNull(factory.CreateBackupService());
            Assert.NotNull(FactoriesResolver.ResolveViewModelFactory());
            Assert.NotNull(DefaultValuesService.DataAccessService);
            Assert.NotNull(LCAMetricsService.Instance.DataAccessService);
        }

        [Fact]
        public void Refresh_AfterADatabaseChange_LeavesTheServicesOnTheNewDatabase()
        {
            var databasePath = Path.Combine(Path.GetTempPath(), Guid.NewGuid() + ".db");
            // The schema script and one insert run as a single command. The Zoom of 3 is the value
            // read back through both services below to prove they use this database.
            using (var connection = new SQLiteConnection("Data Source=" + databasePath))
            using (var command = new SQLiteCommand(File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "IBioref.sql")) +
                "INSERT INTO Country (CreatedAt, NameResourceKey, Zoom) VALUES (@createdAt, @name, @zoom);", connection))
            {
                command.Parameters.AddWithValue("@createdAt", new DateTime(2020, 1, 1));
                command.Parameters.AddWithValue("@name", "Canada");
                command.Parameters.AddWithValue("@zoom", 3);
                connection.Open();
                command.ExecuteNonQuery();
            }

            try
            {
                // A factory is built before the old services are captured, as in the first test,
                // so the NotSame checks compare against what start-up would hold.
                new MainWindowFactory();
                var dataAccessBefore = DefaultValuesService.DataAccessService;
                var metricsBefore = LCAMetricsService.Instance;
                Settings.Default.DatabaseFullPath = databasePath;
                PostInstallationInitializer.Refresh();

                Assert.NotSame(dataAccessBefore, DefaultValuesService.DataAccessService);
                Assert.NotSame(metricsBefore, LCAMetricsService.Instance);
                // Single() also requires the new database to hold exactly the one inserted
                // country.
                Assert.Equal(3, DefaultValuesService.DataAccessService.RepositoryFactory.CreateCountryRepository().Single().Zoom);
                Assert.Equal(3, LCAMetricsService.Instance.DataAccessService.RepositoryFactory.CreateCountryRepository().Single().Zoom);
            }
            finally
            {
                // The setting is reset so later tests leave the temporary database alone.
                // ClearAllPools closes pooled connections so that they do not hold the file open
                // when it is deleted.
                Settings.Default.DatabaseFullPath = "";
                SQLiteConnection.ClearAllPools();
                File.Delete(databasePath);
            }
        }
    }
}

using System;
using System.IO;
using System.Data.SQLite;
using GalviNor.IBioref.DataAccess.Properties;
using Xunit;

namespace GalviNor.IBioref.DatabaseAccess.Tests
{
    /// <summary>
    /// A database made for one test from the shipped schema and chosen through the setting, as
    /// the program chooses one. Rows are added with their values as parameters.
    /// </summary>
    public sealed class TestDatabase : IDisposable
    {
        public string FullPath { get; } = Path.Combine(Path.GetTempPath(), Guid.NewGuid() + ".db");

        public TestDatabase()
        {
            Execute(File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "IBioref.sql")));
            Settings.Default.DatabaseFullPath = FullPath;
        }

        /// <summary>Adds a row from column/value pairs and returns its Id.</summary>
        public int Add(string table, params object[] columnsAndValues)
        {
            var columns = "CreatedAt";
            var parameters = "@CreatedAt";
            for (int i = 0; i < columnsAndValues.Length; i += 2)
            {
                columns += ", \"" + columnsAndValues[i] + "\"";
                parameters += ", @p" + i;
            }
            using (var connection = new SQLiteConnection("Data Source=" + FullPath))
            using (var command = new SQLiteCommand($"INSERT INTO {table} ({columns}) VALUES ({parameters})", connection))
            {
                command.Parameters.AddWithValue("@CreatedAt", new DateTime(2020, 1, 1));
                for (int i = 0; i < columnsAndValues.Length; i += 2)
                    command.Parameters.AddWithValue("@p" + i, columnsAndValues[i + 1]);
                connection.Open();
                command.ExecuteNonQuery();
                return (int)connection.LastInsertRowId;
            }
        }

        public object Scalar(string sql, params object[] values)
        {
            using (var connection = new SQLiteConnection("Data Source=" + FullPath))
            using (var command = new SQLiteCommand(sql, connection))
            {
                for (int i = 0; i < values.Length; i++)
                    command.Parameters.AddWithValue("@p" + i, values[i]);
                connection.Open();
                return command.ExecuteScalar();
            }
        }

        private void Execute(string sql)
        {
            using (var connection = new SQLiteConnection("Data Source=" + FullPath))
            using (var command = new SQLiteCommand(sql, connection))
            {
                connection.Open();
                command.ExecuteNonQuery();
            }
        }

        /// <summary>A country with one subdivision; returns the subdivision's Id.</summary>
        public int AddCountrySubdivision(string name = "Quebec")
        {
            var country = Add("Country", "NameResourceKey", "Canada", "Latitude", 56.0, "Longitude", -106.0, "Zoom", 3);
            var type = Add("CountrySubdivisionType", "NameResourceKey", "Province");
            return Add("CountrySubdivision", "NameResourceKey", name, "CountryId", country, "CountrySubdivisionTypeId", type,
                "Latitude", 52.0, "Longitude", -72.0, "Zoom", 5, "IsSuitableToHostBiorefinery", true);
        }

        public void Dispose()
        {
            Settings.Default.DatabaseFullPath = "";
            File.Delete(FullPath);
        }
    }

    /// <summary>The setting is shared, so the tests that choose a database run one at a time.</summary>
    [CollectionDefinition(nameof(TestDatabase))]
    public class TestDatabaseCollection
    {
    }
}

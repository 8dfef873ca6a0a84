/*
 * Gives Entity Framework 6 a context over one SQLite database and tells it how the tables map to
 * entity classes. The constructor builds the connection string with foreign keys switched on, and
 * leaves the connection for the context to dispose. EF then calls OnModelCreating, which registers
 * the mapping classes and the one SurroundingRegion relation set up inline. Repositories read
 * through the DbSet properties, or through Set<T>() for mapped types that have no property here.
 */
using GalviNor.IBioref.DataAccess.Properties;
using GalviNor.IBioref.DatabaseAccess.Maps;
using GalviNor.IBioref.DatabaseAccess.Models;
using System;
using System.Data.Entity;
using System.Data.SQLite;
using System.IO;
using System.Reflection;

namespace GalviNor.IBioref.DatabaseAccess
{
	/// <summary>
	/// Entity Framework context over the SQLite file that the DatabaseFullPath setting names, or,
	/// while it names none, the one that sits beside the executing assembly; each instance opens
	/// its own connection to that file.
	/// </summary>
	public class BiorefDbContext : DbContext
	{
		public DbSet<Country> Countries { get; set; }
		public DbSet<CountrySubdivision> CountrySubdivisions { get; set; }
		public DbSet<CountrySubdivisionType> CountrySubdivisionTypes { get; set; }
		public DbSet<Region> Regions { get; set; }
		public DbSet<RegionSubdivision> RegionSubdivisions { get; set; }
		public DbSet<CountrySubdivisionStatistic> CountrySubdivisionStatistics { get; set; }

		/// <summary>
		/// ForeignKeys = true makes SQLite enforce the mapped foreign keys on this connection, and
		/// contextOwnsConnection makes disposing the context also dispose the connection.
		/// </summary>
		public BiorefDbContext() : base(new SQLiteConnection()
		{
			ConnectionString = new SQLiteConnectionStringBuilder() { DataSource = string.IsNullOrEmpty(Settings.Default.DatabaseFullPath) ? GetCurrentPath() + "\\IBioref.db" : Settings.Default.DatabaseFullPath, ForeignKeys = true }.ConnectionString
		}, contextOwnsConnection: true)
		{
			// A null initializer stops EF from creating or changing the database, so the file must
			// already hold the schema.
			Database.SetInitializer<BiorefDbContext>(null);
		}

		protected override void OnModelCreating(DbModelBuilder modelBuilder)
		{
			modelBuilder.Configurations.Add(new CountryMap());
			modelBuilder.Configurations.Add(new CountrySubdivisionMap());
			modelBuilder.Configurations.Add(new CountrySubdivisionBorderCoordinatesMap());
			modelBuilder.Configurations.Add(new RegionMap());
			// The neighbour side of a surrounding-region link has no collection on Region.
			modelBuilder.Entity<SurroundingRegion>().HasRequired(sr => sr.Region).WithMany().HasForeignKey(sr => sr.SurroundingRegionId);
			modelBuilder.Configurations.Add(new RegionSubdivisionMap());
			modelBuilder.Configurations.Add(new MultiplierMap());
			modelBuilder.Configurations.Add(new RegionEnvironmentalStatisticMap());
			modelBuilder.Configurations.Add(new WageMap());
			modelBuilder.Configurations.Add(new ProductPortfolioMap());
			modelBuilder.Configurations.Add(new CompetitiveProductCountrySubdivisionMetricsMap());
			modelBuilder.Configurations.Add(new CompetitiveProductTypeMap());
			modelBuilder.Configurations.Add(new CompetitiveProductCompositionModelMap());
			modelBuilder.Configurations.Add(new BiopathwayGeographicalInformationMap());
			modelBuilder.Configurations.Add(new BiopathwayLaborMap());
			modelBuilder.Configurations.Add(new BiopathwayModelMap());
			modelBuilder.Configurations.Add(new LCAImpactMap());
		}

		private static string GetCurrentPath()
		{
			// CodeBase is a file URI, so its path is unescaped (%20 becomes a space) before the
			// directory part is taken.
			var uri = new UriBuilder(Assembly.GetExecutingAssembly().CodeBase);
			return Path.GetDirectoryName(Uri.UnescapeDataString(uri.Path));
		}
	}
}

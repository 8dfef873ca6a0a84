using System.Data.Common;
using System.Data.Entity;
using System.Data.Entity.Core.Common;
using System.Data.Entity.Core.EntityClient;
using System.Data.Entity.Infrastructure;
using System.Data.SQLite;
using System.Data.SQLite.EF6;

namespace GalviNor.IBioref.DatabaseAccess
{
	/// <summary>
	/// Registers the SQLite provider with Entity Framework in code, so the config file needs no
	/// provider entries. The invariant name "System.Data.SQLite" must match the connection type
	/// used by the context.
	/// </summary>
	public class SQLiteConfiguration : DbConfiguration
	{
		public SQLiteConfiguration()
		{
			SetProviderFactory("System.Data.SQLite", SQLiteFactory.Instance);
			SetProviderFactory("System.Data.SQLite.EF6", SQLiteProviderFactory.Instance);
			SetProviderServices("System.Data.SQLite", (DbProviderServices)SQLiteProviderFactory.Instance.GetService(typeof(DbProviderServices)));
			SetProviderFactoryResolver(new ProviderFactoryResolver());
		}

		/// <summary>
		/// The netstandard build of System.Data.SQLite does not hand out its factory from the
		/// connection, so Entity Framework is told which factory serves a SQLiteConnection.
		/// </summary>
		private class ProviderFactoryResolver : IDbProviderFactoryResolver
		{
			public DbProviderFactory ResolveProviderFactory(DbConnection connection)
			{
				if (connection is SQLiteConnection)
					return SQLiteFactory.Instance;
				if (connection is EntityConnection)
					return EntityProviderFactory.Instance;
				return DbProviderFactories.GetFactory(connection);
			}
		}
	}
}

/*
 * Base repository whose instance owns one BiorefDbContext and exposes the DbSet for T as an
 * enumerable of TInterface, with Count and SaveChanges. Subclasses share that context through
 * _BiorefDbContext, so entities they load from it are committed by SaveChanges here.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace GalviNor.IBioref.DatabaseAccess.Repositories
{
    using GalviNor.IBioref.ClientModel.DatabaseAccess.Models;
    using GalviNor.IBioref.ClientModel.DatabaseAccess.Repositories;
    using IClientModels = GalviNor.IBioref.ClientModel.DatabaseAccess.Models;

    public class ModelRepository<T, TInterface> : IModelRepository<TInterface>
        where T : class, IClientModels.IModel
        where TInterface : IClientModels.IModel
    {
        protected readonly BiorefDbContext _BiorefDbContext;
        readonly private System.Data.Entity.DbSet<T> _DbModelCollection;
        /// <summary>
        /// Sends a COUNT query on every read; the value is not cached.
        /// </summary>
        public int Count { get { return _DbModelCollection.Count(); } }

        public ModelRepository()
        {
            _BiorefDbContext = new BiorefDbContext();
            _DbModelCollection = _BiorefDbContext.Set<T>();
        }

        public IEnumerator<TInterface> GetEnumerator()
        {
            // ToList reads all rows first, so each enumeration queries the table again and then
            // walks an in-memory snapshot.
            return _DbModelCollection.ToList().Cast<TInterface>().GetEnumerator();
        }

        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
        {
            return GetEnumerator();
        }

        public void SaveChanges()
        {
            _BiorefDbContext.SaveChanges();
        }
    }
}

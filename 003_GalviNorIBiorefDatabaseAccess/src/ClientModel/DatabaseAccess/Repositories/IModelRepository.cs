/*
 * The base of every repository declared here: enumerate all models of one type, count them and
 * save changes.
 */
using System.Collections.Generic;
using GalviNor.IBioref.ClientModel.DatabaseAccess.Models;

namespace GalviNor.IBioref.ClientModel.DatabaseAccess.Repositories
{
    public interface IModelRepository<T> : IEnumerable<T> where T : IModel
    {
        int Count { get; }

        void SaveChanges();
    }
}

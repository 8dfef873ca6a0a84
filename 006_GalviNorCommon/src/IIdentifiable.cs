/*
 * Declares an object identified by a settable Guid Id.
 */
using System;

namespace GalviNor.Common
{
    public interface IIdentifiable
    {
        #region Properties
        Guid Id { get; set; }
        #endregion Properties
    }
}

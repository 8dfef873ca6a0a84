/*
 * Combines a Guid identity and cloning with a settable name.
 */
using System;

namespace GalviNor.Common
{
    public interface IObjectBase : IIdentifiable, ICloneable
    {
        #region Public properties
        string Name { get; set; }
        #endregion Public properties
    }
}

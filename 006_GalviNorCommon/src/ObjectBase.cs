using System;

namespace GalviNor.Common
{
    /// <summary>
    /// Base of identified, named objects. A new object gets a new Id; a copy keeps the Id and Name
    /// of the original.
    /// </summary>
    public abstract class ObjectBase : IObjectBase
    {
        #region Public properties
        public Guid Id { get; set; }
        public string Name { get; set; }
        #endregion Public properties

        #region Constructors
        protected ObjectBase()
        {
            Id = Guid.NewGuid();
        }

        protected ObjectBase(ObjectBase copy)
        {
            if (copy == null)
                throw new ArgumentNullException(nameof(copy));
            Id = copy.Id;
            Name = copy.Name;
        }
        #endregion Constructors

        #region Public methods
        public abstract object Clone();
        #endregion Public methods
    }
}

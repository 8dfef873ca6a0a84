/*
 * Gives ObjectBase subclasses IDataErrorInfo validation. The indexer asks GetValidationError about
 * one property, and IsValid checks every name in ValidatedProperties and fails on the first
 * non-null message. Subclasses list the names to check and override GetValidationError, falling
 * back to this base version for Id.
 */
using System;
using System.ComponentModel;

namespace GalviNor.Common
{
    public abstract class ValidatableObject : ObjectBase, IDataErrorInfo
    {
        #region Public properties
        /// <summary>
        /// There is no object-level error; errors are reported only per property.
        /// </summary>
        string IDataErrorInfo.Error => null;

        public bool IsValid
        {
            get
            {
                // An empty ValidatedProperties list makes the object valid.
                foreach (string propertyName in ValidatedProperties)
                {
                    if (GetValidationError(propertyName) != null)
                        return false;
                }

                return true;
            }
        }

        string IDataErrorInfo.this[string columnName] => GetValidationError(columnName);
        #endregion Public properties

        #region Constructors
        protected ValidatableObject()
        {
        }

        /// <summary>
        /// base(copy) runs before this body, so the null check happens after the base constructor
        /// has been given copy.
        /// </summary>
        protected ValidatableObject(ValidatableObject copy) : base(copy)
        {
            if (copy == null)
            {
                throw new ArgumentNullException(nameof(copy), $"{nameof(ValidatableObject)} constructor called with a null {nameof(copy)} parameter");
            }
        }
        #endregion Constructors

        #region Protected properties
        protected abstract string[] ValidatedProperties { get; }
        #endregion Protected properties

        #region Protected methods
        protected virtual string GetValidationError(string propertyName)
        {
            string error = null;

            // Guid.Empty gets the message; any other Id, and any other property name, gets null
            // from this base version.
            if (propertyName == nameof(Id))
            {
                if (Id == default)
                    error = $"{ nameof(Id) } can not be null.";
            }
            return error;
        }
        #endregion Protected methods
    }
}

/*
 * Holds one property name and its error message, compared by value and round-tripped through XML.
 */
using System;
using System.Xml.Linq;

namespace GalviNor.Common
{
    public class ValidationError : ISerializableObject
    {
        #region Private fields
        private const string PropertyNamePropertyName = nameof(PropertyName);
        private const string ErrorMessagePropertyName = nameof(ErrorMessage);
        #endregion Private fields

        #region Public properties
        public string ErrorMessage { get; set; }
        public string PropertyName { get; set; }
        #endregion Public properties

        #region Constructors
        public ValidationError()
        {
        }
        #endregion Constructors

        #region Private methods
        /// <summary>
        /// Uses ordinal string comparison for both fields, and two nulls count as equal.
        /// </summary>
        private bool Equals(ValidationError other)
        {
            return string.Equals(ErrorMessage, other.ErrorMessage) && string.Equals(PropertyName, other.PropertyName);
        }
        #endregion Private methods

        #region Public methods
        public override bool Equals(object obj)
        {
            if (ReferenceEquals(null, obj)) return false;
            if (ReferenceEquals(this, obj)) return true;
            // The runtime types must match exactly, so an instance of a subclass never equals a
            // plain ValidationError with the same text.
            if (obj.GetType() != GetType()) return false;
            return Equals((ValidationError)obj);
        }

        public override int GetHashCode()
        {
            unchecked
            {
                // Hashes the same two fields that Equals compares, counting null as 0; unchecked
                // lets the multiply by 397 wrap on overflow.
                return ((ErrorMessage != null ? ErrorMessage.GetHashCode() : 0) * 397) ^ (PropertyName != null ? PropertyName.GetHashCode() : 0);
            }
        }

        public XElement Serialize()
        {
            // The root element takes the runtime type's name, so a subclass writes its own element
            // name; a null field becomes an empty child element.
            XElement info = new XElement(GetType().Name);
            info.Add(new XElement(PropertyNamePropertyName, PropertyName));
            info.Add(new XElement(ErrorMessagePropertyName, ErrorMessage));
            return info;
        }

        /// <summary>
        /// The root element name and the version argument are not checked.
        /// </summary>
        public void Deserialize(XElement info, string version)
        {
            if (info == null)
                throw new ArgumentNullException(nameof(info));

            // A missing element gives null, but an empty <PropertyName /> gives "", so a null
            // value that was serialized comes back as an empty string.
            PropertyName = (string)info.Element(PropertyNamePropertyName);
            ErrorMessage = (string)info.Element(ErrorMessagePropertyName);
        }
        #endregion Public methods
    }
}

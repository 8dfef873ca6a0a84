/*
 * Represents one chart value whose X is a number, a category string, or both, with a Y value.
 * Points compare and hash by value over those three fields, and they clone and round-trip through
 * XML.
 */
using System;
using System.Xml.Linq;

namespace GalviNor.Common.Charting
{
    public class Point : ICloneable, ISerializableObject
    {
        #region Private fields
        /// <summary>
        /// These names are used both as the root element name and as the child element names in
        /// Serialize and Deserialize, so renaming a property changes the XML format.
        /// </summary>
        private const string PointPropertyName = nameof(Point);
        private const string XNumericalPropertyName = nameof(XNumerical);
        private const string XCategoryPropertyName = nameof(XCategory);
        private const string YPropertyName = nameof(Y);
        #endregion Private fields

        #region Public methods
        /// <summary>
        /// Expects a non-null other; Equals(object) filters out null before calling here.
        /// string.Equals treats two null categories as equal, and double.Equals treats NaN as equal
        /// to NaN.
        /// </summary>
        public bool Equals(Point other)
        {
            return string.Equals(XCategory, other.XCategory) && XNumerical.Equals(other.XNumerical) && Y.Equals(other.Y);
        }

        public override bool Equals(object obj)
        {
            if (ReferenceEquals(null, obj)) return false;
            return obj is Point && Equals((Point)obj);
        }

        /// <summary>
        /// Hashes the same three fields that Equals compares, so equal points get equal hashes; a
        /// null category counts as 0, and unchecked lets the multiply by 397 wrap around on
        /// overflow.
        /// </summary>
        public override int GetHashCode()
        {
            unchecked
            {
                int hashCode = XCategory != null ? XCategory.GetHashCode() : 0;
                hashCode = (hashCode * 397) ^ XNumerical.GetHashCode();
                hashCode = (hashCode * 397) ^ Y.GetHashCode();
                return hashCode;
            }
        }
        #endregion Public methods

        #region Public properties
        public double XNumerical { get; set; }
        public string XCategory { get; set; }
        public double Y
        {
            get;
            set;
        }
        #endregion Public properties

        #region Constructors
        /// <summary>
        /// Leaves XNumerical and Y at 0 and XCategory null, for subclasses to fill, for example
        /// through Deserialize.
        /// </summary>
        protected Point()
        {
            
        }

        /// <summary>
        /// A numeric point leaves XCategory null.
        /// </summary>
        public Point(double x, double y)
        {
            this.XNumerical = x;
            this.Y = y;
        }

        /// <summary>
        /// A category point leaves XNumerical at 0, and that 0 still takes part in Equals and
        /// Serialize.
        /// </summary>
        public Point(string x, double y)
        {
            this.XCategory = x;
            this.Y = y;
        }

        /// <summary>
        /// Used only by Clone; it copies the category string reference, which is enough because
        /// strings are immutable.
        /// </summary>
        private Point(Point point)
        {
            this.XNumerical = point.XNumerical;
            this.XCategory = point.XCategory;
            this.Y = point.Y;
        }
        #endregion Constructors

        #region Public methods
        public object Clone()
        {
            return new Point(this);
        }
        /// <summary>
        /// For example, new Point(2.5, 10) gives
        /// &lt;Point&gt;&lt;XNumerical&gt;2.5&lt;/XNumerical&gt;&lt;XCategory
        /// /&gt;&lt;Y&gt;10&lt;/Y&gt;&lt;/Point&gt;, because null content makes an empty element.
        /// </summary>
        public XElement Serialize()
        {
            XElement info = new XElement(PointPropertyName);
            info.Add(new XElement(XNumericalPropertyName, XNumerical));
            info.Add(new XElement(XCategoryPropertyName, XCategory));
            info.Add(new XElement(YPropertyName, Y));
            return info;
        }

        public void Deserialize(XElement info, string version)
        {
            // A missing XNumerical or Y element throws, while a missing XCategory, or the empty
            // <XCategory /> that Serialize writes for a null one, gives null. The version argument
            // is not used.
            XNumerical = (double)info.Element(XNumericalPropertyName);
            XElement category = info.Element(XCategoryPropertyName);
            XCategory = category == null || category.IsEmpty ? null : category.Value;
            Y = (double)info.Element(YPropertyName);
        }
        #endregion Public methods
    }
}

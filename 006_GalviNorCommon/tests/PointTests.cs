/*
 * Checks that a numerical point survives a Serialize and Deserialize round trip: no category is
 * set and it equals the original.
 */
using GalviNor.Common.Charting;
using Xunit;

namespace GalviNor.Common.Tests
{
    public class PointTests
    {
        [Fact]
        public void Deserialize_GivesBackANumericalPoint()
        {
            var point = new Point(1.5, 2);
            var copy = (Point)point.Clone();

            copy.Deserialize(point.Serialize(), "1.0");

            Assert.Null(copy.XCategory);
            Assert.Equal(point, copy);
        }
    }
}

using GalviNor.Common.Presentation;
using GalviNor.Common.Units;
using Xunit;

namespace GalviNor.Common.Presentation.Tests
{
    // The view models derive from 007's UIBindableBase, which reads WPF's Application.Current when
    // built; Mono has no WPF, so only Unit<T> runs here.
    public class UnitTests
    {
        [Fact]
        public void GetInstance_SharesOneInstancePerTypeAndUnit()
        {
            var kilogram = Unit<Mass.Unit>.GetInstance(enumUnitType.MassFlow, Mass.Unit.Kilogram);

            Assert.Same(kilogram, Unit<Mass.Unit>.GetInstance(enumUnitType.MassFlow, Mass.Unit.Kilogram));
            Assert.NotSame(kilogram, Unit<Mass.Unit>.GetInstance(enumUnitType.MassFlow, Mass.Unit.Gram));
            Assert.NotSame(kilogram, Unit<Mass.Unit>.GetInstance(enumUnitType.None, Mass.Unit.Kilogram));
            Assert.Same(Mass.Unit.Gram, Unit<Mass.Unit>.GetInstance(enumUnitType.MassFlow, Mass.Unit.Gram).ConcreteUnit);
        }
    }
}

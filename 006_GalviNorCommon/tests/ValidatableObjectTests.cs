/*
 * Tests a ValidatableObject subclass that validates Id and Name. Errors are read per property
 * through the IDataErrorInfo indexer, and any error makes IsValid false.
 */
using System;
using System.ComponentModel;
using Xunit;

namespace GalviNor.Common.Tests
{
    public class ValidatableObjectTests
    {
        private class Plant : ValidatableObject
        {
            /// <summary>
            /// Only these names are validated. The Id message comes from the base
            /// GetValidationError and the Name message from this override.
            /// </summary>
            protected override string[] ValidatedProperties => new[] { nameof(Id), nameof(Name) };

            protected override string GetValidationError(string propertyName)
            {
                if (propertyName == nameof(Name) && string.IsNullOrEmpty(Name))
                    return "Name is required.";
                return base.GetValidationError(propertyName);
            }

            public override object Clone() => MemberwiseClone();
        }

        [Fact]
        public void ErrorsAreReportedPerProperty_AndMakeTheObjectInvalid()
        {
            var plant = new Plant { Name = "Mill" };
            IDataErrorInfo errors = plant;
            Assert.True(plant.IsValid);

            // Going by the expected message, Guid.Empty counts as a missing Id.
            plant.Id = Guid.Empty;
            plant.Name = "";

            Assert.False(plant.IsValid);
            Assert.Equal("Id can not be null.", errors[nameof(Plant.Id)]);
            Assert.Equal("Name is required.", errors[nameof(Plant.Name)]);
            // The object-level Error stays null even while properties have errors.
            Assert.Null(errors.Error);
        }
    }
}

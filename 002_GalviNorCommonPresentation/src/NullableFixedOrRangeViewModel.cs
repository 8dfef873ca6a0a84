/*
 * Binds a RangeNullableDouble as a nullable fixed-or-range value with no unit conversion.
 */
using GalviNor.Common.DoubleExtensions;
using CommunityToolkit.Mvvm.ComponentModel;

namespace GalviNor.Common.Presentation
{
    public class NullableFixedOrRangeViewModel : BaseFixedOrRangeViewModel<RangeNullableDouble, double?>
    {
        #region Constructors
        /// <summary>
        /// The two flags go to the base constructor as skipPropertyChangeWhenEquals and then
        /// skipMinMaxRangeOrder, the reverse of the order declared here.
        /// </summary>
        public NullableFixedOrRangeViewModel(RangeNullableDouble rangeDouble, string propertyName,
                                              bool skipMinMaxRangeOrder = false,
                                              bool skipPropertyChangeWhenEquals = false)
                : base(rangeDouble, propertyName,
                       skipPropertyChangeWhenEquals, skipMinMaxRangeOrder)
        {
        }
        #endregion

    }
}

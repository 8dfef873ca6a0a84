using GalviNor.Common.Enum;

namespace GalviNor.Common.Presentation
{
    /// <summary>
    ///     Represents a ViewModel that manage a fixed value or a variable range value for a range double (Fixed lower value =
    ///     Fixed upper value).
    /// </summary>
    /// <remarks>
    ///     E.g.: For a temperature input, we can have a fixed temperature at 200 Celsius, or a variable range between 200 and
    ///     300 Celsius.
    /// </remarks>
    public class FixedOrRangeViewModel : BaseFixedOrRangeViewModel<RangeDouble, double>
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="FixedOrRangeViewModel"/> class.
        /// </summary>
        /// <param name="rangeDouble">The range of double.</param>
        /// <param name="propertyName">The name of the property.</param>
        /// <param name="skipMinMaxRangeOrder">
        ///     <b>True</b> to skip min/max reordering. E.g.: Setting upper to 0, will set lower to
        ///     0 (if willSkipMinMaxRangeOrder equal false).
        /// </param>
        /// <param name="skipPropertyChangeWhenEquals">if set to <c>true</c> [skip property change when equal].</param>
        /// <param name="displayRule">The <see cref="IScientificDisplayRule" />.</param>
        /// <exception cref="System.ArgumentNullException">rangeDouble</exception>
        public FixedOrRangeViewModel(RangeDouble rangeDouble, 
                                     string propertyName, 
                                     bool skipMinMaxRangeOrder = false,
                                     bool skipPropertyChangeWhenEquals = false,
                                     ScientificDisplayRules displayRule = ScientificDisplayRules.None)
            : base(rangeDouble, propertyName, skipPropertyChangeWhenEquals, skipMinMaxRangeOrder, displayRule)
        {
        }
    }
}

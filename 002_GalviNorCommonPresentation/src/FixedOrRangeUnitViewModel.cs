using System;
using GalviNor.Common.Enum;
using GalviNor.Common.Units;

namespace GalviNor.Common.Presentation
{
    /// <summary>
    ///     Represents a ViewModel that manage a fixed value or a variable range value for a range double (Fixed lower value =
    ///     Fixed upper value).
    /// </summary>
    public class FixedOrRangeUnitViewModel<T> : FixedOrRangeViewModel
        where T : IUnit
    {
         readonly Unit<T> _BasedUnit;
         Unit<T> _CurrentUnit;

        /// <summary>
        /// Gets/sets the current unit.
        /// </summary>
        public Unit<T> CurrentUnit
        {
            get { return _CurrentUnit; }
            set
            {
                if (value != null && value.Equals(_CurrentUnit))
                    return;

                _CurrentUnit = value;

                RaisePropertyChanged("CurrentUnit", null, null);
                // An empty name tells bindings that all properties changed, so every displayed
                // value is re-read in the new unit.
                RaisePropertyChanged("", null, null);
            }
        }

        /// <summary>
        /// <inheritdoc />
        /// </summary>
        public override double Lower
        {
            get
            {
                // Decimals of -1 or less disables rounding; e.g. 1234.5678 base, current unit
                // factor 0.001, Decimals 2 gives 1.23.
                if (Decimals > -1)
                    return Math.Round(UnitsConverter.Convert(base.Lower, _BasedUnit.ConcreteUnit, _CurrentUnit.ConcreteUnit), Decimals);

                return UnitsConverter.Convert(base.Lower, _BasedUnit.ConcreteUnit, _CurrentUnit.ConcreteUnit);
            }
            set
            {
                
                // Input is converted back to the base unit before range ordering, so ordering
                // compares base-unit values.
                base.Lower = UnitsConverter.Convert(value, _CurrentUnit.ConcreteUnit, _BasedUnit.ConcreteUnit);
            }
        }

        /// <summary>
        /// <inheritdoc />
        /// </summary>
        public override double Upper
        {
            get
            {
                if (Decimals > -1)
                    return Math.Round(UnitsConverter.Convert(base.Upper, _BasedUnit.ConcreteUnit, _CurrentUnit.ConcreteUnit), Decimals);

                return UnitsConverter.Convert(base.Upper, _BasedUnit.ConcreteUnit, _CurrentUnit.ConcreteUnit);
            }
            set
            {
                base.Upper = UnitsConverter.Convert(value, _CurrentUnit.ConcreteUnit, _BasedUnit.ConcreteUnit);
            }
        }

        /// <summary>
        /// <inheritdoc />
        /// </summary>
        public override double Value
        {
            get
            {
                if (Decimals > -1)
                    return Math.Round(UnitsConverter.Convert(base.Value, _BasedUnit.ConcreteUnit, _CurrentUnit.ConcreteUnit), Decimals);

                return UnitsConverter.Convert(base.Value, _BasedUnit.ConcreteUnit, _CurrentUnit.ConcreteUnit);
            }
            set
            {
                base.Value = UnitsConverter.Convert(value, _CurrentUnit.ConcreteUnit, _BasedUnit.ConcreteUnit);
            }
        }

        /// <summary>
        /// Gets/sets the number of decimals to round.
        /// </summary>
        public int Decimals { get; set; }

        /// <summary>
        /// Initializes a new instance of the <see cref="FixedOrRangeUnitViewModel{T}" /> class.
        /// </summary>
        /// <param name="rangeDouble">The range of double.</param>
        /// <param name="propertyName">The name of the property.</param>
        /// <param name="basedUnit">The based unit.</param>
        /// <param name="currentUnit">The current unit.</param>
        /// <param name="skipMinMaxRangeOrder">
        ///     <b>True</b> to skip min/max reordering. E.g.: Setting upper to 0, will set lower to
        ///     0 (if willSkipMinMaxRangeOrder equal false).
        /// </param>
        /// <param name="skipPropertyChangeWhenEqual">if set to <c>true</c> [skip property change when equal].</param>
        /// <param name="decimals">Number of decimals. Set to -1 to skip.</param>
        /// <param name="displayRule">The <see cref="IScientificDisplayRule" />.</param>
        public FixedOrRangeUnitViewModel(RangeDouble rangeDouble,
            string propertyName,
            Unit<T> basedUnit,
            Unit<T> currentUnit,
            bool skipMinMaxRangeOrder = false,
            bool skipPropertyChangeWhenEqual = false,
            int decimals = -1,
            ScientificDisplayRules displayRule = ScientificDisplayRules.None)
            : base(rangeDouble, propertyName, skipMinMaxRangeOrder, skipPropertyChangeWhenEqual, displayRule)
        {
            if (basedUnit == null)
                throw new ArgumentNullException("basedUnit");

            if (currentUnit == null)
                throw new ArgumentNullException("currentUnit");

            _BasedUnit = basedUnit;
            _CurrentUnit = currentUnit;
            Decimals = decimals;
        }
    }
}

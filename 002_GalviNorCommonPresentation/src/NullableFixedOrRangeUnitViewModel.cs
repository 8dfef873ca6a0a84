/*
 * Shows a nullable fixed-or-range value in a chosen display unit while the base class keeps the
 * numbers in a fixed base unit. Lower, Upper and Value convert from the base unit to CurrentUnit
 * when read, and from CurrentUnit back to the base unit when written, and null passes through
 * unconverted. Changing CurrentUnit leaves the stored numbers alone and only raises the converted
 * properties so that bindings read them again.
 */
using System;
using GalviNor.Common.Units;

namespace GalviNor.Common.Presentation
{
    public class NullableFixedOrRangeUnitViewModel : NullableFixedOrRangeViewModel
    {
        #region Attributes

        private readonly AUnit _BasedUnit;
        private AUnit _CurrentUnit;

        #endregion

        #region Public properties

        public AUnit CurrentUnit
        {
            get => _CurrentUnit;

            set
            {
                // Unless SkipPropertyWhenEquals is set, assigning the same unit still raises all
                // four notifications.
                if (SkipPropertyWhenEquals && _CurrentUnit.Equals(value))
                {
                    return;
                }

                _CurrentUnit = value;

                RaisePropertyChanged( nameof( CurrentUnit ) );
                // The stored values do not change with the unit, so Lower, Upper and Value are
                // raised explicitly; their getters then return them in the new unit.
                RaisePropertyChanged( nameof( Lower ) );
                RaisePropertyChanged( nameof( Upper ) );
                RaisePropertyChanged( nameof( Value ) );
            }
        }

        public override double? Lower
        {
            get
            {
                var result = base.Lower;
                return result != null
                    ? (double?) UnitsConverter.Convert(result.Value, _BasedUnit, _CurrentUnit)
                    : null;
            }

            set
            {
                if (value != null)
                {
                    // Input arrives in CurrentUnit and is stored in the base unit, the reverse of
                    // the conversion the getter applies.
                    base.Lower = UnitsConverter.Convert(value.Value, _CurrentUnit, _BasedUnit);
                }
                else
                {
                    base.Lower = null;
                }
            }
        }

        public override double? Upper
        {
            get
            {
                var result = base.Upper;
                return result != null
                    ? (double?) UnitsConverter.Convert(result.Value, _BasedUnit, _CurrentUnit)
                    : null;
            }

            set
            {
                if (value != null)
                {
                    base.Upper = UnitsConverter.Convert(value.Value, _CurrentUnit, _BasedUnit);
                }
                else
                {
                    base.Upper = null;
                }
            }
        }

        public override double? Value
        {
            get
            {
                var result = base.Value;
                return result != null
                    ? (double?) UnitsConverter.Convert(result.Value, _BasedUnit, _CurrentUnit)
                    : null;
            }

            set
            {
                if (value != null)
                {
                    base.Value = UnitsConverter.Convert(value.Value, _CurrentUnit, _BasedUnit);
                }
                else
                {
                    base.Value = null;
                }
            }
        }

        #endregion
        #region Constructors

        public NullableFixedOrRangeUnitViewModel(RangeNullableDouble rangeDouble, string propertyName,
                                                 AUnit basedUnit, AUnit currentUnit, bool skipMinMaxRangeOrder = false,
                                                 bool skipPropertyChangeWhenEquals = false)
                : base(rangeDouble, propertyName,
                       skipMinMaxRangeOrder, skipPropertyChangeWhenEquals)
        {
            // Both units are required because every non-null read and write converts between them.
            if (basedUnit == null)
            {
                throw new ArgumentNullException(nameof(basedUnit));
            }

            if (currentUnit == null)
            {
                throw new ArgumentNullException(nameof(currentUnit));
            }

            _BasedUnit = basedUnit;
            _CurrentUnit = currentUnit;
        }

        #endregion

    }
}

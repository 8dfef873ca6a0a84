/*
 * Adds unit conversion to the nullable fixed-or-series view: the stored SerieNullableDouble holds
 * base-unit numbers, while the Serie rows, Value and SeriesContent show them in CurrentUnit.
 * Changing CurrentUnit rebuilds the rows from the stored list, and _IsUpdatingCurrentUnit keeps
 * that rebuild from writing back. Any other row addition, removal or edit ends in
 * HandleSerieItemChanged, which rewrites the stored list from the rows, converted to the base
 * unit, and drops null rows.
 */
using System;
using System.Collections.Specialized;
using System.ComponentModel;
using System.Linq;
using GalviNor.Common.Units;

namespace GalviNor.Common.Presentation
{
    public class NullableFixedOrSerieUnitViewModel : NullableFixedOrSerieViewModel
    {
        #region Attributes

        private readonly AUnit _BasedUnit;
        private AUnit _CurrentUnit;

        private readonly SerieNullableDouble _ConcreteSerieDouble;
        /// <summary>
        /// True only while CurrentUnit rebuilds Serie, so the Clear and Adds there do not reach the
        /// stored list.
        /// </summary>
        private bool _IsUpdatingCurrentUnit;

        private readonly string _PropertyName;

        #endregion

        #region Constants

        private const string SeriePropertyName = "Serie";
        private const string ValuePropertyName = nameof( Value );
        private const string SeriesContentName = "SeriesContent";

        #endregion

        #region Public properties

        public AUnit CurrentUnit
        {
            get => _CurrentUnit;

            set
            {
                // Assigning the unit already shown returns early with no rebuild or notification;
                // _CurrentUnit starts as the base unit.
                if (_CurrentUnit.Equals(value))
                {
                    return;
                }
                _IsUpdatingCurrentUnit = true;
                _CurrentUnit = value;

                // Rows are rebuilt from the stored base-unit values, with null entries kept as
                // null rows, so there is one row per stored entry.
                Serie.Clear();
                foreach (var serieDouble in _ConcreteSerieDouble.Serie)
                {
                    if (serieDouble != null)
                    {
                        Serie.Add(
                            new NullableDoubleItem(UnitsConverter
                                .Convert(serieDouble.Value, _BasedUnit, CurrentUnit)));
                    }
                    else
                    {
                        Serie.Add(new NullableDoubleItem(serieDouble));
                    }
                }
                _IsUpdatingCurrentUnit = false;

                // An empty property name tells INotifyPropertyChanged listeners that all
                // properties may have changed; the named ones follow for listeners that filter by
                // name.
                RaisePropertyChanged(string.Empty);
                RaisePropertyChanged(ValuePropertyName);
                RaisePropertyChanged(SeriePropertyName);
                RaisePropertyChanged(SeriesContentName);
            }
        }

        public override double? Value
        {
            get
            {
                var result = base.Value;
                return result != null
                    ? (double?)UnitsConverter.Convert(result.Value, _BasedUnit, _CurrentUnit)
                    : null;
            }

            set
            {
                // The stored list ends holding the value converted to the base unit. base.Value
                // clears it again and adds one row in the shown unit, and the resulting Add runs
                // HandleSerieCollectionChanged below, which rewrites the list from the rows. A
                // null value leaves one null row and an empty stored list, because null rows are
                // not stored.
                _ConcreteSerieDouble?.Serie?.Clear();
                
                if (value != null)
                {
                    _ConcreteSerieDouble.Serie.Clear();
                    _ConcreteSerieDouble.Serie.Add(UnitsConverter.Convert(value.Value, _CurrentUnit, _BasedUnit));
                }

                Serie.Clear();
                base.Value = value;

                RaisePropertyChanged(ValuePropertyName);
                RaisePropertyChanged(SeriePropertyName);
            }
        }

        public override string SeriesContent
        {
            get
            {
                if (IsFixed)
                {
                    return Value.ToString();
                }
                else
                {
                    string stringContaining = string.Empty;
                    // Stored entries are made distinct in the base unit, converted, and null
                    // entries are skipped: with 1, 1, null, 2 stored, two numbers are printed,
                    // each followed by a space.
                    foreach (var serieDouble in _ConcreteSerieDouble.Serie.Distinct())
                    {
                        if (serieDouble != null)
                        {
                            stringContaining += UnitsConverter.Convert(
                                serieDouble.Value, _BasedUnit, _CurrentUnit)
                                    .ToString() + " ";
                        }
                    }

                    return stringContaining;
                }
            }
        }

        #endregion

        #region Constructor

        public NullableFixedOrSerieUnitViewModel(SerieNullableDouble serieDouble, string propertyName, AUnit basedUnit)
                : base(serieDouble, propertyName)
        {
            // These fields are assigned only after the base constructor has finished, so any
            // override that runs during it sees them unset.
            if (serieDouble == null)
            {
                throw new ArgumentNullException(nameof(serieDouble));
            }

            if (basedUnit == null)
            {
                throw new ArgumentNullException(nameof(basedUnit));
            }

            // The display unit starts equal to the base unit, so the rows the base constructor
            // built from stored values are already correct for display.
            _CurrentUnit = basedUnit;

            _BasedUnit = basedUnit;
            _PropertyName = propertyName;

            _ConcreteSerieDouble = serieDouble;
        }

        #endregion

        #region Protected functions

        protected override void HandleSerieCollectionChanged(object sender, NotifyCollectionChangedEventArgs e)
        {
            if (_IsUpdatingCurrentUnit)
            {
                // The rows rebuilt in the new unit still write their edits back.
                foreach (NullableDoubleItem item in e.NewItems ?? new NullableDoubleItem[0])
                {
                    item.PropertyChanged += HandleSerieItemChanged;
                }
                return;
            }

            base.HandleSerieCollectionChanged(sender, e);

            // The base handler mirrors the shown values (a removed row is looked up as shown);
            // store them in the base unit instead.
            HandleSerieItemChanged(sender, null);
        }

        /// <summary>
        /// Unlike the base version, null rows are dropped rather than stored, and each number is
        /// converted from CurrentUnit to the base unit.
        /// </summary>
        protected override void HandleSerieItemChanged(object sender, PropertyChangedEventArgs e)
        {
            _ConcreteSerieDouble.Serie.Clear();
            foreach (var item in Serie)
            {
                if (item.Value != null)
                {
                    var value = UnitsConverter.Convert(item.Value.Value, CurrentUnit, _BasedUnit);
                    _ConcreteSerieDouble.Serie.Add(value);
                }
            }

            RaisePropertyChanged(_PropertyName);
        }
        #endregion

    }
}

using System;
using System.Collections.Specialized;
using System.ComponentModel;
using GalviNor.Common.Units;

namespace GalviNor.Common.Presentation
{
    /// <summary>
    /// Class that represents a fixed or serie with support for Unit.
    /// </summary>
    public class FixedOrSerieUnitViewModel : FixedOrSerieViewModel
    {
        private readonly AUnit _BasedUnit;

        private AUnit _CurrentUnit;

        /// <summary>
        /// Gets or sets the current unit.
        /// </summary>
        /// <value>
        /// The current unit.
        /// </value>
        public AUnit CurrentUnit
        {
            get { return _CurrentUnit; }
            set
            {
                // Set while rebuilding the display list so the collection handler does not write
                // converted values back into the stored serie.
                _IsUpdatingCurrentUnit = true;

                _CurrentUnit = value;
                Serie.Clear();

                foreach (var element in _ConcreteSerieDouble.Serie)
                {
                    Serie.Add(new DoubleItem(UnitsConverter.Convert(element, _BasedUnit, CurrentUnit)));
                }

                _IsUpdatingCurrentUnit = false;

                // Empty name refreshes every binding after the unit switch.
                RaisePropertyChanged("", null, null);
            }
        }

        /// <summary>
        /// Gets or sets the value.
        /// </summary>
        /// <value>
        /// The value.
        /// </value>
        public override double Value
        {
            get { return UnitsConverter.Convert(base.Value, _BasedUnit, _CurrentUnit); }
            set
            {
                // Setting Value replaces the whole serie with a single element, stored in the base
                // unit and shown in the current one.
                _ConcreteSerieDouble.Serie.Clear();
                _ConcreteSerieDouble.Serie.Add(UnitsConverter.Convert(value, _CurrentUnit, _BasedUnit));

                Serie.Clear();

                Serie.Add(new DoubleItem(value));
                
                RaisePropertyChanged(ValuePropertyName, null, null);
                RaisePropertyChanged(SeriePropertyName, null, null);
            }
        }

        private readonly SerieDouble _ConcreteSerieDouble;
        private bool _IsUpdatingCurrentUnit;

        private const string SeriePropertyName = "Serie";
        private const string ValuePropertyName = "Value";

        /// <summary>
        /// Initializes a new instance of the <see cref="FixedOrSerieUnitViewModel" /> class.
        /// </summary>
        /// <param name="serieDouble">The serie double.</param>
        /// <param name="propertyName">Name of the property.</param>
        /// <param name="basedUnit">The based unit.</param>
        public FixedOrSerieUnitViewModel(SerieDouble serieDouble, string propertyName, AUnit basedUnit) : base(serieDouble, propertyName)
        {
            if (serieDouble == null)
                throw new ArgumentNullException("serieDouble");
            
            if (basedUnit == null)
                throw new ArgumentNullException("basedUnit");
            
            // Starts in the base unit, so the displayed and stored values are equal until
            // CurrentUnit is set.
            _CurrentUnit = basedUnit;
            _BasedUnit = basedUnit;

            _ConcreteSerieDouble = serieDouble;
        }

        /// <summary>
        /// Handles the serie collection changed.
        /// </summary>
        /// <param name="sender">The <see cref="object" /> instance containing the event data.</param>
        /// <param name="e">The <see cref="NotifyCollectionChangedEventArgs" /> instance containing the event data.</param> 
        protected override void HandleSerieCollectionChanged(object sender, NotifyCollectionChangedEventArgs e)
        {
            if (_IsUpdatingCurrentUnit)
            {
                // The rows rebuilt in the new unit still write their edits back.
                foreach (DoubleItem item in e.NewItems ?? new DoubleItem[0])
                    item.PropertyChanged += HandleSerieItemChanged;
                return;
            }

            base.HandleSerieCollectionChanged(sender, e);

            // The base handler mirrors the shown values; store them in the base unit instead.
            HandleSerieItemChanged(sender, null);
        }

        /// <summary>
        /// Handles the serie item changed.
        /// </summary>
        /// <param name="sender">The <see cref="object" /> instance containing the event data.</param>
        /// <param name="e">The <see cref="PropertyChangedEventArgs" /> instance containing the event data.</param> 
        protected override void HandleSerieItemChanged(object sender, PropertyChangedEventArgs e)
        {
            // Rebuilds the stored serie from the whole displayed list on each item change,
            // converting every item back to the base unit.
            _ConcreteSerieDouble.Serie.Clear();

            foreach (var item in Serie)
            {
                double value = UnitsConverter.Convert(item.Value, CurrentUnit, _BasedUnit);

                _ConcreteSerieDouble.Serie.Add(value);
            }
        }
    }
}

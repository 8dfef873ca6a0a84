/*
 * Presents a stored list of doubles either as one fixed value or as an editable series of
 * DoubleItem rows, and keeps the two in step. The constructor copies stored values into rows.
 * After that, row additions and removals reach the stored list through
 * HandleSerieCollectionChanged, and any edit to a row rebuilds the whole stored list through
 * HandleSerieItemChanged. IsFixed, Value and SwitchToFixed collapse the stored list toward its
 * first entry, and each change ends by raising the property name given to the constructor.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Collections.Specialized;
using System.ComponentModel;
using System.Linq;
using CommunityToolkit.Mvvm.ComponentModel;

namespace GalviNor.Common.Presentation
{
    public class FixedOrSerieViewModel : BaseFixedOrSerieViewModel<SerieDouble>
    {
        #region Constants

        private const string CanDeleteSerieItemPropertyName = "CanDeleteSerieItem";
        private const string IsFixedPropertyName = "IsFixed";
        private const string IsSeriePropertyName = "IsSerie";
        private const string SeriePropertyName = "Serie";
        private const string ValuePropertyName = nameof( Value );
        #endregion

        #region Attributes

        private readonly SerieDouble _ConcreteSerieDouble;
        /// <summary>
        /// True only inside SwitchToFixed, so that its RemoveAt calls on Serie are not mirrored
        /// into the stored list, which that method trims on its own.
        /// </summary>
        private bool _IsSwitchingFromSerieToFixed;

        private readonly string _PropertyName;

        private bool _IsFixed;

        #endregion

        #region Public properties

        /// <summary>
        /// False only when exactly one row remains; an empty Serie also yields true.
        /// </summary>
        public override bool CanDeleteSerieItem => Serie.Count != 1;
        public override bool IsFixed
        {
            get => _IsFixed;

            set
            {
                _IsFixed = value;

                // Switching to fixed keeps just the first stored value, or 0 when the list is
                // empty because FirstOrDefault returns the default; the Serie rows are not touched
                // here. Switching off changes neither list and only notifies.
                if (_IsFixed)
                {
                    var firstValue = _ConcreteSerieDouble.Serie.FirstOrDefault();
                    _ConcreteSerieDouble.Serie.Clear();
                    _ConcreteSerieDouble.Serie.Add(firstValue);

                    RaisePropertyChanged(_PropertyName);
                }
                RaisePropertyChanged(IsFixedPropertyName);
                RaisePropertyChanged(IsSeriePropertyName);
            }
        }

        public ObservableCollection<DoubleItem> Serie { get; }

        public virtual double Value
        {
            get => _ConcreteSerieDouble.Serie.FirstOrDefault();

            // Clearing Serie raises a Reset, which the collection handler does not mirror; the Add
            // that follows is mirrored, so after construction the stored list ends as exactly the
            // one value.
            set
            {
                _ConcreteSerieDouble.Serie.Clear();
                Serie.Clear();

                Serie.Add(new DoubleItem(value));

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
                    // Duplicates are dropped and each value is followed by a space, so a stored
                    // list of 1, 2, 2 gives "1 2 ".
                    string stringContaining = _ConcreteSerieDouble.Serie.Distinct()
                        .Aggregate("", (current, value) => current + value.ToString() + " ");
                    return stringContaining;
                }
            }
        }

        #endregion

        #region Constructor
        public FixedOrSerieViewModel(SerieDouble serieDouble, string propertyName)
                : base(serieDouble)
        {
            if (serieDouble == null)
            {
                throw new ArgumentNullException(nameof(serieDouble));
            }

            _ConcreteSerieDouble = serieDouble;
            _PropertyName = propertyName;

            // Rows are created before the collection handler is attached at the end, so these Adds
            // are not copied back into the stored list a second time.
            Serie = new ObservableCollection<DoubleItem>();
            
            foreach (var serieDoubleSerieItem in _ConcreteSerieDouble.Serie)
            {
                var doubleItem = new DoubleItem(serieDoubleSerieItem);
                doubleItem.PropertyChanged += HandleSerieItemChanged;

                Serie.Add(doubleItem);
            }

            // This code is extremely important in some cases, especially when we get a report back from the database.
            // The serie is stored in the database even when all numbers are identical. So is looks like a serie in
            // the dataset but it is actually not. Because of that, we have to convert it to a fixed serie right away to
            // deal with the real situation.
            if (AllNumbersAreIdentical(_ConcreteSerieDouble.Serie))
            {
                var firstValue = _ConcreteSerieDouble.Serie.FirstOrDefault();
                _ConcreteSerieDouble.Serie.Clear();
                _ConcreteSerieDouble.Serie.Add(firstValue);

                Serie.Clear();
                var firstItem = new DoubleItem(firstValue);
                firstItem.PropertyChanged += HandleSerieItemChanged;
                Serie.Add(firstItem);
            }

            // Set on the field, so the constructor raises no IsFixed change; one value or none
            // means fixed, and a list such as 4, 4, 4 has already been reduced to 4 above.
            _IsFixed = _ConcreteSerieDouble.Serie.Count <= 1;

            Serie.CollectionChanged += HandleSerieCollectionChanged;
        }

        #endregion

        #region Private functions
        private static bool AllNumbersAreIdentical(ICollection<double> serie)
        {
            if (serie == null)
            {
                throw new ArgumentNullException(nameof(serie));
            }

            // Zero or one value counts as not identical, so the constructor leaves such lists
            // unchanged.
            if (serie.Count == 0 || serie.Count == 1)
            {
                return false;
            }

            double firstValue = serie.First();

            // double.Equals treats NaN as equal to NaN, so a list made only of NaN values is
            // collapsed too.
            return serie.All(firstValue.Equals);
        }
        #endregion

        #region Protected functions
        protected override void SwitchToFixed()
        {
            _IsSwitchingFromSerieToFixed = true;

            // Trimming from the end keeps the first value; an empty list is left empty here
            // (IsFixed below gives the stored list its 0).
            while (Serie.Count > 1)
            {
                Serie.RemoveAt(Serie.Count - 1);
            }

            while (_ConcreteSerieDouble.Serie.Count > 1)
            {
                _ConcreteSerieDouble.Serie.RemoveAt(_ConcreteSerieDouble.Serie.Count - 1);
            }

            _IsSwitchingFromSerieToFixed = false;
            // Goes through the setter so IsFixed, IsSerie and the owning property name are raised
            // after both lists are trimmed.
            IsFixed = true;
        }
        /// <summary>
        /// Mirrors single-item Adds and Removes from Serie into the stored list; other actions such
        /// as Reset, and multi-item changes, are only notified.
        /// </summary>
        protected virtual void HandleSerieCollectionChanged(object sender, NotifyCollectionChangedEventArgs e)
        {
            if (_IsSwitchingFromSerieToFixed)
            {
                return;
            }

            switch (e.Action)
            {
                case NotifyCollectionChangedAction.Add:
                    if (e.NewItems != null && e.NewItems.Count == 1)
                    {
                        DoubleItem newDoubleItem = (DoubleItem)e.NewItems[0];
                        newDoubleItem.PropertyChanged += HandleSerieItemChanged;

                        _ConcreteSerieDouble.Serie.Add(newDoubleItem.Value);
                    }
                    break;

                case NotifyCollectionChangedAction.Remove:
                    if (e.OldItems != null && e.OldItems.Count == 1)
                    {
                        // Serie has already dropped the row when this event fires, so removing the
                        // only row throws after the removal, with the stored list still holding
                        // its value.
                        if (Serie.Count == 0)
                        {
                            throw new InvalidOperationException("Serie must contain at least 1 item");
                        }

                        DoubleItem oldDoubleItem = (DoubleItem)e.OldItems[0];
                        oldDoubleItem.PropertyChanged -= HandleSerieItemChanged;

                        // Removes the first stored entry equal to the row's value: with 2, 5, 2
                        // stored, deleting either row holding 2 leaves 5, 2.
                        _ = _ConcreteSerieDouble.Serie.Remove(oldDoubleItem.Value);
                    }
                    break;
            }

            RaisePropertyChanged(CanDeleteSerieItemPropertyName);
            RaisePropertyChanged(_PropertyName);
        }

        protected virtual void HandleSerieItemChanged(object sender, PropertyChangedEventArgs e)
        {
            // Any edit rewrites the whole stored list from the rows in their current order, so the
            // two lists match again even if they had drifted apart.
            _ConcreteSerieDouble.Serie.Clear();
            foreach (var item in Serie)
            {
                _ConcreteSerieDouble.Serie.Add(item.Value);
            }

            RaisePropertyChanged(_PropertyName);
        }
        #endregion

    }
}

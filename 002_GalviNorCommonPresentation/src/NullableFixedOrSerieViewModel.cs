/*
 * Binds a SerieNullableDouble list of nullable doubles to an editor that shows either one fixed
 * value or an editable list of NullableDoubleItem rows. The constructor builds rows from the
 * distinct stored values and collapses a list whose entries are all equal, and IsFixed then
 * switches between one stored value and a padded series. After construction, single row additions
 * and removals reach the stored list through HandleSerieCollectionChanged, and any row edit
 * rebuilds it through HandleSerieItemChanged. DeleteRowCommand removes SelectedItem while more
 * than one row remains.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Collections.Specialized;
using System.ComponentModel;
using System.Linq;
using System.Windows.Input;
using CommunityToolkit.Mvvm.ComponentModel;
using CommunityToolkit.Mvvm.Input;

namespace GalviNor.Common.Presentation
{
    public class NullableFixedOrSerieViewModel : BaseFixedOrSerieViewModel<SerieNullableDouble>
    {
        #region Constants

        private const string CanDeleteSerieItemPropertyName = "CanDeleteSerieItem";
        private const string IsFixedPropertyName = "IsFixed";
        private const string IsSeriePropertyName = "IsSerie";
        private const string SeriePropertyName = "Serie";
        private const string ValuePropertyName = nameof( Value );
        #endregion

        #region Attributes

        private readonly SerieNullableDouble _ConcreteSerieDouble;
        private bool _IsSwitchingFromSerieToFixed;

        private readonly string _PropertyName;

        private bool _IgnoreNextRemove;

        private bool _IsFixed;

        private NullableDoubleItem _SelectedItem;

        private ICommand _DeleteRowCommand;

        #endregion

        #region Public properties

        /// <summary>
        /// Both the delete command and DeleteRow itself require more than one row, so the last
        /// remaining row cannot be deleted through the command.
        /// </summary>
        public override bool CanDeleteSerieItem => Serie.Count > 1;

        public override bool IsFixed
        {
            get => _IsFixed;

            set
            {
                // Assigning the current mode is ignored, so nothing is raised and the stored list
                // is not touched.
                if (_IsFixed.Equals(value))
                {
                    return;
                }

                _IsFixed = value;

                if (_IsFixed)
                {
                    // Fixed keeps the first entry that is neither null nor NaN, or null when there
                    // is none, so NaN, null, 4, 5 becomes 4. The rows in Serie are not changed
                    // here.
                    var firstValue =
                        _ConcreteSerieDouble.Serie.FirstOrDefault(p => p != null && !double.IsNaN(p.Value));
                    _ConcreteSerieDouble.Serie.Clear();
                    _ConcreteSerieDouble.Serie.Add(firstValue);

                    RaisePropertyChanged(IsFixedPropertyName);
                    RaisePropertyChanged(IsSeriePropertyName);
                    RaisePropertyChanged(_PropertyName);
                }
                else
                {
                    // Leaving fixed mode pads a list of at most one entry with a null, so 4
                    // becomes 4, null and the stored list reads as a series.
                    if (_ConcreteSerieDouble.Serie.Count <= 1)
                    {
                        _ConcreteSerieDouble.Serie.Add(null);
                    }

                    RaisePropertyChanged(IsFixedPropertyName);
                    RaisePropertyChanged(IsSeriePropertyName);
                    RaisePropertyChanged(_PropertyName);
                }
            }
        }

        public ObservableCollection<NullableDoubleItem> Serie { get; }

        public NullableDoubleItem SelectedItem
        {
            get => _SelectedItem;

            set
            {
                // Null is always accepted and raised, so clearing the selection notifies even when
                // nothing was selected; an equal non-null item is ignored.
                if (value == null)
                {
                    _SelectedItem = null;
                }
                else
                {
                    if (value.Equals(_SelectedItem))
                    {
                        return;
                    }

                    _SelectedItem = value;
                }
                RaisePropertyChanged(nameof(SelectedItem));
            }
        }

        public virtual double? Value
        {
            // Returns null when the stored list is empty.
            get => _ConcreteSerieDouble.Serie.FirstOrDefault();

            set
            {
                // Only the row Add is mirrored: Clear raises a Reset, which the handler ignores,
                // and the Add then writes the value into the stored list once the constructor has
                // attached the handler.
                _ConcreteSerieDouble.Serie.Clear();
                Serie.Clear();

                Serie.Add(new NullableDoubleItem(value));

                RaisePropertyChanged(ValuePropertyName);
                RaisePropertyChanged(SeriePropertyName);
                RaisePropertyChanged(_PropertyName);
            }
        }

        public override string SeriesContent
        {
            get
            {
                if (IsFixed)
                {
                    // A null Value prints as an empty string.
                    return Value.ToString();
                }
                else
                {
                    // Each distinct entry is followed by a space, and a null entry prints as
                    // nothing, so 1, null, 2 gives "1  2 " with two spaces.
                    string stringContaining = _ConcreteSerieDouble.Serie.Distinct()
                            .Aggregate("", (current, value) => current + value.ToString() + " ");
                    return stringContaining;
                }
            }
        }

        /// <summary>
        /// Created on first use and cached, so the collection handler can refresh it only after
        /// something has read this property.
        /// </summary>
        public ICommand DeleteRowCommand
            => _DeleteRowCommand ?? (_DeleteRowCommand = new RelayCommand(DeleteRow, CanDeleteRow));

        #endregion

        #region Constructor
        public NullableFixedOrSerieViewModel(SerieNullableDouble serieDouble, string propertyName)
                : base(serieDouble)
        {
            if (serieDouble == null)
            {
                throw new ArgumentNullException(nameof(serieDouble));
            }

            _ConcreteSerieDouble = serieDouble;
            _PropertyName = propertyName;

            Serie = new ObservableCollection<NullableDoubleItem>();

            // Distinct gives duplicates a single row, so a stored 1, 1, 2 gives rows 1 and 2 while
            // the stored list keeps all three entries until an edit rewrites it.
            foreach (var serieDoubleSerieItem in _ConcreteSerieDouble.Serie.Distinct())
            {
                var doubleItem = new NullableDoubleItem(serieDoubleSerieItem);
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
                var firstItem = new NullableDoubleItem(firstValue);
                firstItem.PropertyChanged += HandleSerieItemChanged;
                Serie.Add(firstItem);
            }

            // Runs through the setter: an empty stored list becomes a single null entry with no
            // rows, and a lone NaN entry is replaced by null; several entries leave the mode not
            // fixed and raise nothing.
            IsFixed = _ConcreteSerieDouble.Serie.Count <= 1;

            if (IsFixed && _ConcreteSerieDouble.Serie.Count > 1)
            {
                Value = _ConcreteSerieDouble.Serie.First();
            }

            // Attached last so that the row Adds above are not copied into the stored list a
            // second time.
            Serie.CollectionChanged += HandleSerieCollectionChanged;
        }

        #endregion

        #region Private functions
        private static bool AllNumbersAreIdentical(ICollection<double?> serie)
        {
            if (serie == null)
            {
                throw new ArgumentNullException(nameof(serie));
            }

            if (serie.Count == 0 || serie.Count == 1)
            {
                return false;
            }

            var firstValue = serie.First();

            // Uses ==, under which null equals null but NaN never equals NaN, so null, null is
            // collapsed while NaN, NaN stays a series.
            return serie.All(v => v == firstValue);
        }
        #endregion

        #region Protected functions
        protected override void SwitchToFixed()
        {
            _IsSwitchingFromSerieToFixed = true;

            // Rows in Serie are left as they are; only the stored list collapses to its first
            // entry that is neither null nor NaN.
            var firstValue = _ConcreteSerieDouble.Serie.FirstOrDefault(p => p != null && !double.IsNaN(p.Value));
            _ConcreteSerieDouble.Serie.Clear();
            _ConcreteSerieDouble.Serie.Add(firstValue);

            _IsSwitchingFromSerieToFixed = false;
            // Goes through the setter, which raises the mode and owning property names only if the
            // view was not already fixed.
            IsFixed = true;
        }

        private void DeleteRow()
        {
            if (Serie.Count > 1)
            {
                // Removing a null SelectedItem, or one no longer in Serie, changes nothing and
                // raises no event.
                Serie.Remove(SelectedItem);
            }
        }

        private bool CanDeleteRow() => CanDeleteSerieItem;

        protected virtual void HandleSerieCollectionChanged(object sender, NotifyCollectionChangedEventArgs e)
        {
            // The row count decides CanDeleteRow, and the command re-queries only when told.
            (_DeleteRowCommand as RelayCommand)?.NotifyCanExecuteChanged();

            if (_IsSwitchingFromSerieToFixed)
            {
                return;
            }

            switch (e.Action)
            {
                case NotifyCollectionChangedAction.Add:
                    if (e.NewItems?.Count == 1)
                    {
                        NullableDoubleItem newDoubleItem = (NullableDoubleItem)e.NewItems[0];
                        newDoubleItem.PropertyChanged += HandleSerieItemChanged;

                        if (IsSerie)
                        {
                            // In list mode every row is mirrored, so the next single removal
                            // takes its value from the stored list and unhooks its row.
                            _IgnoreNextRemove = false;
                        }
                        else
                        {
                            // In fixed mode the new row replaces whatever was stored, so the
                            // stored list holds only its value.
                            _ConcreteSerieDouble.Serie.Clear();
                        }

                        _ConcreteSerieDouble.Serie.Add(newDoubleItem.Value);
                        // A null row is stored, but nothing is raised, not even the row count.
                        if (newDoubleItem.Value == null)
                        {
                            return;
                        }
                        // In fixed mode only the row count is raised below; the owning property
                        // name is raised only for non-null values in series mode.
                        if (_IsFixed)
                        {
                            break;
                        }
                        RaisePropertyChanged(_PropertyName);
                    }
                    break;

                case NotifyCollectionChangedAction.Remove:
                    if (e.OldItems?.Count == 1)
                    {
                        // Serie has already dropped the row when this event fires, so removing the
                        // only row throws after the removal, with its value still stored.
                        if (Serie.Count == 0)
                        {
                            throw new InvalidOperationException("Serie must contain at least 1 item");
                        }

                        NullableDoubleItem oldDoubleItem = (NullableDoubleItem)e.OldItems[0];
                        if (!_IgnoreNextRemove)
                        {
                            oldDoubleItem.PropertyChanged -= HandleSerieItemChanged;
                            // Removes the first stored entry equal to the row's value, so with 2,
                            // 5, 2 stored, deleting either row holding 2 leaves 5, 2.
                            _ = _ConcreteSerieDouble.Serie.Remove(oldDoubleItem.Value);
                        }

                        _IgnoreNextRemove = false;

                        // Selects the row with the largest value; nulls sort first, so a null row
                        // is chosen only when every row is null. Serie is non-empty here because
                        // of the check above.
                        SelectedItem = Serie.OrderBy(d => d.Value).Last();
                    }
                    break;

                // Reset, Replace and Move are not mirrored and raise no property notifications.
                default:
                    return;
            }

            RaisePropertyChanged(CanDeleteSerieItemPropertyName);
            if (_IsFixed)
            {
                return;
            }

            RaisePropertyChanged(_PropertyName);
        }

        protected virtual void HandleSerieItemChanged(object sender, PropertyChangedEventArgs e)
        {
            // Rewrites the stored list from the rows in order, nulls included; with rows 1 and 2
            // built from a stored 1, 1, 2, one edit leaves two stored entries.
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

using System;
using System.ComponentModel;
using System.Windows;
using GalviNor.Common.Extensions;

namespace GalviNor.Common.Presentation
{
    /// <summary>
    /// Class that represents a line of FixedOrRangeView (e.g.: have a header, value, unit label and so on).
    /// </summary>
    public class FixedOrRangeLineViewModel : CustomViewModelBase
    {
        /// <summary>
        /// Subscription to this child is never removed, so the line stays reachable for as long as
        /// the child lives.
        /// </summary>
        private readonly FixedOrRangeViewModel _FixedOrRangeViewModel;

        public string DisplayName { get; set; }
        public string UnitName { get; set; }

        public FixedOrRangeViewModel FixedOrRangeViewModel
        {
            get { return _FixedOrRangeViewModel; }
        }
        /// <summary>
        /// The visibility of unit (collapsed if not UnitName defined.)
        /// </summary>
        public Visibility UnitVisible
        {
            // UnitVisible is computed from UnitName but no change notification is raised when
            // UnitName is set later.
            get
            {
                if (!string.IsNullOrEmpty(UnitName))
                    return Visibility.Visible;

                return Visibility.Collapsed;
            }
        }

        public bool IsAlwaysFixed
        {
            get { return FixedOrRangeViewModel.IsAlwaysFixed; }
            set
            {
                if (value.Equals(FixedOrRangeViewModel.IsAlwaysFixed))
                    return;

                FixedOrRangeViewModel.IsAlwaysFixed = value;
            }
        }

        public bool IsAlwaysVariable
        {
            get { return FixedOrRangeViewModel.IsAlwaysVariable; }
            set
            {
                if (value.Equals(FixedOrRangeViewModel.IsAlwaysVariable))
                    return;

                FixedOrRangeViewModel.IsAlwaysVariable = value;
            }
        }

        #region Implementation of ctr.

        /// <summary>
        /// Constructor for <see cref="FixedOrRangeLineViewModel"/>.
        /// </summary>
        /// <param name="fixedOrRangeViewModel">Concrete <see cref="FixedOrRangeViewModel"/>. Ex.: <see cref="FixedOrRangeUnitViewModel{Length}"/>.</param>
        /// <param name="displayName">The name to display in the header.</param>
        /// <param name="unitName">The name of the unit label.</param>
        public FixedOrRangeLineViewModel(FixedOrRangeViewModel fixedOrRangeViewModel, string displayName, string unitName)
        {
            if (fixedOrRangeViewModel == null)
                throw new ArgumentNullException("fixedOrRangeViewModel");
            
            DisplayName = displayName;
            UnitName = unitName;
            _FixedOrRangeViewModel = fixedOrRangeViewModel;
            _FixedOrRangeViewModel.PropertyChanged += HandlePropertyChange;
        }

        private void HandlePropertyChange(object sender, PropertyChangedEventArgs e)
        {
            var extended = e as PropertyChangedExtendedEventArgs;

            // Extended args keep their old and new values when re-raised; plain ones are forwarded
            // with nulls.
            if (extended == null)
                RaisePropertyChanged(e.PropertyName, null, null);
            else
                RaisePropertyChanged(extended.PropertyName, extended.OldValue, extended.NewValue);
        }


        #endregion
        
    }
}

using System;
using System.Collections.Generic;
using GalviNor.Common.Units;

namespace GalviNor.Common.Presentation
{
    /// <summary>
    /// Class that represents a line of FixedOrRangeView (e.g.: have a header, value, unit label and so on).
    /// Based on FixedOrRangeUnitViewModel, add the unit list.
    /// </summary>
    public class FixedOrRangeUnitLineViewModel<T> : FixedOrRangeLineViewModel where T : IUnit
    {
        private readonly FixedOrRangeUnitViewModel<T> _FixedOrRangeUnitViewModel;

        /// <summary>
        /// List of units.
        /// </summary>
        public IEnumerable<Unit<T>> UnitList { get; set; }

        private Unit<T> _CurrentUnit;

        /// <summary>
        /// Gets or sets the current unit.
        /// </summary>
        public Unit<T> CurrentUnit
        {
            get { return _CurrentUnit; }
            set
            {
                _CurrentUnit = value;
                // Pushed straight to the inner view model, which raises the notifications; this
                // property raises none of its own.
                _FixedOrRangeUnitViewModel.CurrentUnit = _CurrentUnit;
            }
        }

        #region Implementation of ctr.

        /// <summary>
        /// Constructor for <see cref="FixedOrRangeUnitLineViewModel{T}"/>.
        /// </summary>
        /// <param name="fixedOrRangeViewModel">The concrete <see cref="FixedOrRangeUnitViewModel{T}"/>.</param>
        /// <param name="displayName">The name to display in the header.</param>
        /// <param name="currentUnit">The current unit.</param>
        /// <param name="unitList">The list of selectable units.</param>
        public FixedOrRangeUnitLineViewModel(FixedOrRangeUnitViewModel<T> fixedOrRangeViewModel, string displayName, Unit<T> currentUnit, IEnumerable<Unit<T>> unitList)
            : base(fixedOrRangeViewModel, displayName, "")
        {
            if (fixedOrRangeViewModel == null)
                throw new ArgumentNullException("fixedOrRangeViewModel");
            
            if (currentUnit == null)
                throw new ArgumentNullException("currentUnit");
            
            if (unitList == null)
                throw new ArgumentNullException("unitList");
            
            UnitList = unitList;
            _CurrentUnit = currentUnit;
            _FixedOrRangeUnitViewModel = fixedOrRangeViewModel;
        }


        #endregion
    }
}

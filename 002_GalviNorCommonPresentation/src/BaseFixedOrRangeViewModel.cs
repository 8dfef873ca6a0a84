using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq.Expressions;
using System.Windows.Input;
using GalviNor.Common.Enum;
using CommunityToolkit.Mvvm.Input;

namespace GalviNor.Common.Presentation
{
    /// <summary>
    ///     Simple wrapper for <see cref="BaseRangeDouble{T}" />
    /// </summary>
    /// <typeparam name="T">Type of BaseRangeDouble</typeparam>
    /// <typeparam name="TType">Type of BaseRangeDouble value.</typeparam>
    public abstract class BaseFixedOrRangeViewModel<T, TType>
        : CustomViewModelBase where T : BaseRangeDouble<TType>
    {
        /// <summary>
        /// The wrapped range is kept by reference and written in place, so the caller's object sees
        /// every change made here.
        /// </summary>
        readonly T _ConcreteRangeDouble;
        readonly bool _SkipPropertyChangeWhenEquals;
        readonly bool _skipMinMaxRangeOrder;

        ScientificDisplayRules _displayRules;

        /// <summary>
        /// <b>True</b> to skip property changed when old and new values are equals.
        /// </summary>
        protected bool SkipPropertyWhenEquals
        {
            get { return _SkipPropertyChangeWhenEquals; }
        }

        /// <summary>
        /// Gets/Sets the display rule, when you display number in this view model.
        /// </summary>
        public ScientificDisplayRules DisplayRule
        {
            get { return _displayRules; }
            set
            {
                _displayRules = value;

                RaisePropertyChanged(() => DisplayRule);
            }
        }


        bool _DisplayFixedOrVariableButton;

        /// <summary>
        ///     Gets/Sets the value that indicates if we should add button to user can switch between static / variable value.
        /// </summary>
        public bool DisplayFixedOrVariableButton
        {
            get { return _DisplayFixedOrVariableButton; }
            set
            {
                if (_DisplayFixedOrVariableButton == value)
                    return;

                _DisplayFixedOrVariableButton = value;

                RaisePropertyChanged(() => DisplayFixedOrVariableButton);
            }
        }

        bool _IsAlwaysVariable;

        /// <summary>
        /// Gets/sets to true to switch always to variable.
        /// </summary>
        public bool IsAlwaysVariable
        {
            get { return _IsAlwaysVariable; }
            set
            {
                if (value == _IsAlwaysVariable)
                    return;

                _IsAlwaysVariable = value;

                //Unselect the other
                if (_IsAlwaysVariable)
                    _IsAlwaysFixed = !value;

                RaisePropertyChanged(() => IsAlwaysVariable);
            }
        }

        bool _IsAlwaysFixed;

        /// <summary>
        /// Gets/sets to true to switch always to fixed.
        /// </summary>
        public bool IsAlwaysFixed
        {
            get { return _IsAlwaysFixed; }
            set
            {
                if (_IsAlwaysFixed == value)
                    return;

                _IsAlwaysFixed = value;

                //Unselect the other
                if (_IsAlwaysFixed)
                    _IsAlwaysVariable = !value;

                RaisePropertyChanged(() => IsAlwaysFixed);
            }
        }

        bool _IsReadOnly;

        /// <summary>
        ///     Gets/Sets the value that indicates if the fixed textbox is readonly or not.
        /// </summary>
        public bool IsReadOnly
        {
            get { return _IsReadOnly; }
            set
            {
                _IsReadOnly = value;

                RaisePropertyChanged(() => IsReadOnly);
            }
        }

        /// <summary>
        ///     Gets the value that indicates if the current object is variable or not.
        /// </summary>
        public bool IsVariable
        {
            get { return !this.IsFixed; }
        }

        readonly string _PropertyName;

        /// <summary>
        ///     Gets the name of the property.
        /// </summary>
        public string PropertyName
        {
            get { return _PropertyName; }
        }

        RelayCommand _SwitchToFixedCommand;

        /// <summary>
        /// Switchs to fixed range.
        /// </summary>
        public ICommand SwitchToFixedCommand
        {
            get
            { 
                return _SwitchToFixedCommand ?? (_SwitchToFixedCommand = new RelayCommand(SwitchToFixed));
            }
        }

        RelayCommand _SwitchToVariableCommand;
        /// <summary>
        /// Switchs to the variable range.
        /// </summary>
        public ICommand SwitchToVariableCommand
        {
            get { return _SwitchToVariableCommand ?? (_SwitchToVariableCommand = new RelayCommand(SwitchToVariable)); }
        }

        bool _IsFixed;

        /// <summary>
        ///     Gets the value that indicates if the current object is fixed or not.
        /// </summary>
        public bool IsFixed
        {
            get { return _IsFixed; }
            set
            {
                _IsFixed = value;

                // Entering fixed mode collapses the range onto Lower; Upper's old value is lost
                // and not restored on switching back.
                if (_IsFixed && !_ConcreteRangeDouble.IsFixed())
                {
                    _ConcreteRangeDouble.Upper = _ConcreteRangeDouble.Lower;

                    // Raised under the configured property name with null old and new values, so
                    // listeners learn the whole range changed without a before/after pair.
                    RaisePropertyChanged(PropertyName, null, null);
                }

                RaisePropertyChanged(() => this.IsFixed);
                RaisePropertyChanged(() => this.IsVariable);

                // Lower and Upper are re-raised even when nothing changed, so bound fields refresh
                // after any mode change.
                RaisePropertyChanged(() => this.Lower);
                RaisePropertyChanged(() => this.Upper);
            }
        }

        /// <summary>
        /// Only a boxed double can be NaN; every other TType counts as a number here, so ordering
        /// is always enforced for it.
        /// </summary>
        static bool IsNaN(TType value)
        {
            if (!(value is double))
                return false;

            double? d = value as double?;

            return d.HasValue && Double.IsNaN(d.Value);
        }


        /// <summary>
        /// Gets or sets the lower value.
        /// </summary>
        public virtual TType Lower
        {
            get { return _ConcreteRangeDouble.Lower; }
            set
            {
                if (_SkipPropertyChangeWhenEquals)
                {
                    if (_ConcreteRangeDouble.Lower.Equals(value))
                        return;
                }

                // Snapshot taken before mutation so listeners get the range as it was before this
                // set.
                var oldValue = _ConcreteRangeDouble.Clone();

                // A NaN Upper means "unset", so ordering is skipped and Lower may exceed it.
                // Example: range 2–5, setting Lower to 8 gives 5–8.
                if (!_skipMinMaxRangeOrder && !IsNaN(Upper) && Comparer<TType>.Default.Compare(value, _ConcreteRangeDouble.Upper) > 0)
                {
                    // The swap path raises the Lower and Upper notifications and the named-property
                    // event with old and new values.
                    _ConcreteRangeDouble.Lower = _ConcreteRangeDouble.Upper;
                    _ConcreteRangeDouble.Upper = value;

                    RaisePropertyChanged(() => this.Upper);
                    RaisePropertyChanged(() => this.Lower);

                    RaisePropertyChanged(PropertyName, oldValue, _ConcreteRangeDouble);
                }
                else
                {
                    _ConcreteRangeDouble.Lower = value;

                    RaisePropertyChanged(() => this.Lower);

                    RaisePropertyChanged(PropertyName, oldValue, _ConcreteRangeDouble);
                }
            }
        }


        /// <summary>
        /// Gets or sets the upper value.
        /// </summary>
        public virtual TType Upper
        {
            get { return _ConcreteRangeDouble.Upper; }
            set
            {
                if (_SkipPropertyChangeWhenEquals)
                {
                    if (_ConcreteRangeDouble.Upper.Equals(value))
                        return;
                }

                var oldValue = _ConcreteRangeDouble.Clone();

                // Mirror of Lower: setting Upper to 1 on range 2–5 gives 1–2, and a NaN Lower
                // skips the reorder.
                if (!_skipMinMaxRangeOrder && !IsNaN(Lower)&& (Comparer<TType>.Default.Compare(value,_ConcreteRangeDouble.Lower) < 0))
                {
                    _ConcreteRangeDouble.Upper = _ConcreteRangeDouble.Lower;
                    _ConcreteRangeDouble.Lower = value;

                    RaisePropertyChanged(() => this.Upper);
                    RaisePropertyChanged(() => this.Lower);

                    RaisePropertyChanged(PropertyName, oldValue, _ConcreteRangeDouble);
                }
                else
                {
                    _ConcreteRangeDouble.Upper = value;

                    RaisePropertyChanged(() => this.Upper);

                    RaisePropertyChanged(PropertyName, oldValue, _ConcreteRangeDouble);
                }
            }
        }


        /// <summary>
        /// Gets or sets the value.
        /// </summary>
        /// <value>
        /// The value.
        /// </value>
        public virtual TType Value
        {
            get { return _ConcreteRangeDouble.Lower; }
            set
            {
                if (_SkipPropertyChangeWhenEquals)
                {
                    // Skipped only when both ends already equal the value, so a range collapses to
                    // fixed even if Lower matched.
                    if (_ConcreteRangeDouble.Lower.Equals(value) && _ConcreteRangeDouble.Upper.Equals(value))
                        return;
                }

                var oldValue = _ConcreteRangeDouble.Clone();

                _ConcreteRangeDouble.Lower = value;
                _ConcreteRangeDouble.Upper = value;

                RaisePropertyChanged(() => this.Value);
                RaisePropertyChanged(() => this.Lower);
                RaisePropertyChanged(() => this.Upper);

                RaisePropertyChanged(PropertyName, oldValue, _ConcreteRangeDouble);
            }
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="BaseFixedOrRangeViewModel{T, TType}" /> class.
        /// </summary>
        /// <param name="rangeDouble">The range of double.</param>
        /// <param name="propertyName">The name of the property.</param>
        /// <param name="skipPropertyChangeWhenEquals">
        ///     <b>True</b> to skip property changed when old and new values are
        ///     equals.
        /// </param>
        /// <param name="skipMinMaxRangeOrder">
        ///     <b>true</b> to skip min/max reordering. E.g.: when you enter upper as
        /// <br/>
        ///     lower, it will not set upper as lower.
        /// </param>
        /// <param name="displayRule">The <see cref="IScientificDisplayRule" />.</param>
        /// <exception cref="System.ArgumentNullException">rangeDouble</exception>
        protected BaseFixedOrRangeViewModel(T rangeDouble,
            string propertyName,
            bool skipPropertyChangeWhenEquals,
            bool skipMinMaxRangeOrder = false,
            ScientificDisplayRules displayRule = ScientificDisplayRules.None)
        {
            if (rangeDouble == null)
                throw new ArgumentNullException("rangeDouble");

            _ConcreteRangeDouble = rangeDouble;
            _PropertyName = propertyName;
            _DisplayFixedOrVariableButton = true;
            _SkipPropertyChangeWhenEquals = skipPropertyChangeWhenEquals;
            _skipMinMaxRangeOrder = skipMinMaxRangeOrder;
            _displayRules = displayRule;

            // The initial mode comes from the data: equal bounds start fixed. Runs before the
            // handler is hooked, so no IsAlways* reaction yet.
            this.IsFixed = rangeDouble.Lower.Equals(rangeDouble.Upper);

            // Subscribes to its own events so that setting IsAlwaysVariable or IsAlwaysFixed
            // forces the matching mode.
            this.PropertyChanged += HandlePropertyChanged;
        }

        /// <summary>
        /// Switchs to variable.
        /// </summary>
        void SwitchToVariable()
        {
            if (IsAlwaysFixed)
                return;

            IsFixed = false;
        }

        /// <summary>
        /// Switch to fixed.
        /// </summary>
        void SwitchToFixed()
        {
            if (IsAlwaysVariable)
                return;

            // Collapses the range onto Lower and raises the value notifications before the mode
            // flag flips.
            Value = Lower;
            IsFixed = true;
        }

        void HandlePropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            if (e.PropertyName == "IsAlwaysVariable")
            {
                if (IsAlwaysVariable)
                    IsFixed = false;
            }
            else if (e.PropertyName == "IsAlwaysFixed")
            {
                if (IsAlwaysFixed)
                    IsFixed = true;
            }
        }
    }
}

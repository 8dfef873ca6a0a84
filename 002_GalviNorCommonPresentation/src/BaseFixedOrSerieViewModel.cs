using System;
using System.Windows.Input;
using CommunityToolkit.Mvvm.Input;

namespace GalviNor.Common.Presentation
{
    /// <summary>
    /// Class (View model) that supports a fixed or serie representation.
    /// </summary>
    /// <typeparam name="T">Type of serie double.</typeparam>
    public abstract class BaseFixedOrSerieViewModel<T> : CustomViewModelBase
    {
        #region Constants 

        const string ShowSeriePropertyName = "ShowSerie";

        #endregion

        #region Private fields

        private bool _ShowSerie;

        private RelayCommand _ShowSerieCommand;

        private RelayCommand _SwitchToFixedCommand;
        private RelayCommand _SwitchToSerieCommand;
        #endregion

        #region Implementation of properties

        /// <summary>
        /// Gets the value that indicates if the actual item can be deleted.
        /// </summary>
        public abstract bool CanDeleteSerieItem { get; }

        /// <summary>
        /// Gets/sets the value that indicates if we should show the serie.
        /// </summary>
        public bool ShowSerie
        {
            get { return _ShowSerie; }
            set
            {
                _ShowSerie = value;

                // Raised on every set, even when the value is unchanged.
                RaisePropertyChanged(ShowSeriePropertyName, null, null);
            }
        }
        #endregion

        #region Implementation of commands

        /// <summary>Switch to the fixed or the serie representation.</summary>
        public ICommand ShowSerieCommand
        {
            get
            { 
                // Toggles the current state; the command never checks whether the serie can be
                // shown.
                return _ShowSerieCommand ?? (_ShowSerieCommand = new RelayCommand(() => { ShowSerie = !_ShowSerie; }));
            }
        }

        /// <summary>
        /// Switchs to the fixed status.
        /// </summary>
        public ICommand SwitchToFixedCommand
        {
            get
            { 
                return _SwitchToFixedCommand ?? (_SwitchToFixedCommand = new RelayCommand(SwitchToFixed));
            }
        }

        /// <summary>
        ///  Switch to the serie status.
        /// </summary>
        public ICommand SwitchToSerieCommand
        {
            get
            { 
                return _SwitchToSerieCommand ?? (_SwitchToSerieCommand = new RelayCommand(SwitchToSerie));
            }
        }
        #endregion

        #region Implementation

        /// <summary>Abstract method to switch to a fixed representation.</summary>
        protected abstract void SwitchToFixed();

        /// <summary>Switch to the serie representation.</summary>
        private void SwitchToSerie()
        {
            IsFixed = false;
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="BaseFixedOrSerieViewModel{T}"/> class.
        /// </summary>
        /// <param name="serieDouble">The final serie double.</param>
        /// <exception cref="System.ArgumentNullException">serieDouble can't be a null reference.</exception>
        protected BaseFixedOrSerieViewModel(T serieDouble)
        {
            
            // Only validated here; the serie is not stored by this class, so subclasses keep their
            // own reference.
            if (serieDouble == null)
                throw new ArgumentNullException("serieDouble");

           
        }

        #endregion

        #region Overridden properties

        /// <summary>
        /// Gets the serie as a string.
        /// </summary>
        public abstract string SeriesContent { get; }

        /// <summary>Gets/sets the value that indicates if we specified a fixed value or not.</summary>
        public abstract bool IsFixed { get; set; }

        /// <summary>
        /// Gets the value that indicates if the object is serie.
        /// </summary>
        /// <value>
        /// true if the object is serie; otherwise, false.
        /// </value>
        public bool IsSerie
        {
            // Always the inverse of the abstract IsFixed, so overriders need to raise IsSerie
            // themselves when IsFixed changes.
            get { return !IsFixed; }
        }

        #endregion
    }
}

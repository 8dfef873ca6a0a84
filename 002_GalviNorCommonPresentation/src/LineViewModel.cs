/*
 * Holds one labelled number with an optional unit name for display, raising a change only when the
 * number actually changes.
 */
using CommunityToolkit.Mvvm.ComponentModel;

namespace GalviNor.Common.Presentation
{
    public class LineViewModel : CustomViewModelBase
    {
        private double _Value;

        public string DisplayName { get; set; }
        public string UnitName { get; set; }
        public virtual double Value
        {
            get => _Value;
            set
            {
                // double.Equals counts NaN as equal to NaN, so assigning NaN twice notifies once;
                // the constructor sets the field directly and notifies nothing.
                if (!value.Equals(_Value))
                {
                    _Value = value;
                    RaisePropertyChanged( "Value" );
                }
            }
        }
        public virtual bool IsUnitVisible => !string.IsNullOrEmpty(UnitName);

        public LineViewModel(double value, string displayName, string unitName)
            : base()
        {
            DisplayName = displayName;
            UnitName = unitName;
            _Value = value;
        }
    }
}

/*
 * Holds one double and raises PropertyChanged whenever it actually changes; the parameterless
 * constructor starts it at NaN.
 */
using System.ComponentModel;
using System.Runtime.CompilerServices;

namespace GalviNor.Common.Presentation
{
    public class DoubleItem : INotifyPropertyChanged
    {
        private double _Value;
        public double Value
        {
            get { return _Value; }
            set
            {
                // Unlike ==, Equals treats NaN as equal to NaN, so assigning NaN over NaN raises
                // no event.
                if (_Value.Equals(value))
                    return;

                _Value = value;
                // CallerMemberName supplies "Value" as the property name.
                this.RaisePropertyChanged();
            }
        }

        public event PropertyChangedEventHandler PropertyChanged;
        protected void RaisePropertyChanged([CallerMemberName] string name = null)
        {
            this.PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(name));
        }

        /// <summary>
        /// Constructor
        /// </summary>
        public DoubleItem(double value)
        {
            // Sets the field directly, so construction raises no event.
            _Value = value;
        }
        public DoubleItem() : this(double.NaN)
        {
        }
    }



}

using System.ComponentModel;
using System.Runtime.CompilerServices;

namespace GalviNor.Common.Presentation
{
    /// <summary>
    /// Nullable twin of <see cref="DoubleItem"/>: one row of a nullable serie, where null is a blank row.
    /// </summary>
    public class NullableDoubleItem : INotifyPropertyChanged
    {
        private double? _Value;
        public double? Value
        {
            get { return _Value; }
            set
            {
                if (_Value.Equals(value))
                    return;

                _Value = value;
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
        public NullableDoubleItem(double? value)
        {
            _Value = value;
        }
    }
}

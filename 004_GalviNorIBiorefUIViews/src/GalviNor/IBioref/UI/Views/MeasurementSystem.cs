using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views
{
    /// <summary>
    /// Combo box from which a unit or basis of measurement is chosen.
    /// </summary>
    public class MeasurementSystem : ComboBox
    {
    }
}

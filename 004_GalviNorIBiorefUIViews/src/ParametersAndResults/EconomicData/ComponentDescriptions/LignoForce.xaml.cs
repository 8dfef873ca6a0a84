/*
 * WPF user control code-behind whose constructor only loads the control's XAML markup.
 */
using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.ParametersAndResults.EconomicData.ComponentDescriptions
{
    public partial class LignoForce : UserControl
    {
        public LignoForce()
        {
            InitializeComponent();
        }
    }
}

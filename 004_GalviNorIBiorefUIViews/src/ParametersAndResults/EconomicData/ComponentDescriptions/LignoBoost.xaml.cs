/*
 * Code-behind for a WPF user control; its constructor does nothing but load the XAML.
 */
using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.ParametersAndResults.EconomicData.ComponentDescriptions
{
    public partial class LignoBoost : UserControl
    {
        public LignoBoost()
        {
            InitializeComponent();
        }
    }
}

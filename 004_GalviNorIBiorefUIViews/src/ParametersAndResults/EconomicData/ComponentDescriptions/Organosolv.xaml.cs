/*
 * WPF user control whose constructor only loads its XAML markup, with no added C# logic.
 */
using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.ParametersAndResults.EconomicData.ComponentDescriptions
{
    public partial class Organosolv : UserControl
    {
        public Organosolv()
        {
            InitializeComponent();
        }
    }
}

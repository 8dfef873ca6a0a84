/*
 * WPF user control whose constructor only loads its XAML markup, adding no C# behavior of its own.
 */
using System.Windows.Controls;
using System.Windows.Controls.Primitives;

namespace GalviNor.IBioref.UI.Views.ParametersAndResults.EconomicData.ComponentDescriptions
{
    public partial class KraftMill : UserControl
    {
        public KraftMill()
        {
            InitializeComponent();
        }
    }
}

using System.Windows.Controls;
using System.Windows.Controls.Primitives;

namespace GalviNor.IBioref.UI.Views.ParametersAndResults.EconomicData.ComponentDescriptions
{
    public partial class TMPMill : UserControl
    {
        /// <summary>
        /// The constructor only loads the XAML, so any layout or behavior of this control comes
        /// from that markup.
        /// </summary>
        public TMPMill()
        {
            InitializeComponent();
        }
    }
}

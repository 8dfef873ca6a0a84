/*
 * WPF user control code-behind that builds its XAML-declared layout on construction and adds no
 * fields, handlers or properties.
 */
using System.Windows;
using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.WastewaterTreatmentPlant
{
    /// <summary>
    /// Interaction logic for AerobicTreatmentActivatedSludgeLcaMetrics.xaml
    /// </summary>
    public partial class AerobicTreatmentActivatedSludgeLcaMetrics : UserControl
    {
        public AerobicTreatmentActivatedSludgeLcaMetrics()
        {
            // Named elements from the markup are not set until this returns, so code using them
            // must follow it.
            InitializeComponent();
        }
    }
}

/*
 * WPF user control code-behind whose constructor only loads the layout declared in its XAML and
 * that adds no further logic.
 */
using System.Windows;
using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.WastewaterTreatmentPlant
{
    /// <summary>
    /// Interaction logic for AerobicTreatmentActivatedSludge.xaml
    /// </summary>
    public partial class AerobicTreatmentActivatedSludge : UserControl
    {
        public AerobicTreatmentActivatedSludge()
        {
            InitializeComponent();
        }
    }
}

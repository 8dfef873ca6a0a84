/*
 * WPF user control code-behind that loads its XAML layout on construction and defines one
 * selection-change handler, which the combo box declared in that markup can attach to.
 */
using System.Windows;
using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.WastewaterTreatmentPlant
{
    /// <summary>
    /// Interaction logic for AerobicTreatmentActivatedSludgeOperatingInput.xaml
    /// </summary>
    public partial class AerobicTreatmentActivatedSludgeOperatingInput : UserControl
    {
        public AerobicTreatmentActivatedSludgeOperatingInput()
        {
            // Builds the visual tree from the markup; until it returns, elements named there are
            // not set and no handler declared there is attached.
            InitializeComponent();
        }

        private void ComboBox_SelectionChanged(object sender, SelectionChangedEventArgs e)
        {

        }
    }
}

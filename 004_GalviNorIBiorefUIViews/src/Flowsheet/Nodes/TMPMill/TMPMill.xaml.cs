namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.TMPMill
{
    using System.Windows.Controls;

    /// <summary>
    /// Interaction logic for TMPMill.xaml.
    /// </summary>
    public partial class TMPMill : UserControl
    {
        public TMPMill()
        {
            // Builds the TMPMill.xaml layout; skipping it leaves the control blank.
            this.InitializeComponent();
        }
    }
}

namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.CarbonDioxide
{
    /// <summary>
    /// Interaction logic for CarbonDioxide.xaml
    /// </summary>
    public partial class CarbonDioxide : System.Windows.Controls.UserControl
    {
        public CarbonDioxide()
        {
            // Builds the controls declared in CarbonDioxide.xaml; named elements stay null until
            // this runs.
            InitializeComponent();
        }
    }
}

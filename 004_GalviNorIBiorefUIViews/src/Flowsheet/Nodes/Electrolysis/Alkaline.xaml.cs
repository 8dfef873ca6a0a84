namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.Electrolysis
{
    /// <summary>
    /// Interaction logic for Alkaline.xaml
    /// </summary>
    public partial class Alkaline : System.Windows.Controls.UserControl
    {
        public Alkaline()
        {
            // Builds the controls declared in Alkaline.xaml; named elements stay null until then.
            InitializeComponent();
        }
    }
}

namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.Electrolysis
{
    /// <summary>
    /// Interaction logic for AlkalineOpex.xaml
    /// </summary>
    public partial class AlkalineOpex : System.Windows.Controls.UserControl
    {
        public AlkalineOpex()
        {
            // Builds the controls declared in AlkalineOpex.xaml; named elements stay null until
            // then.
            InitializeComponent();
        }
    }
}

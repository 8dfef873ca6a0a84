/*
 * Hosts a WPF user control declared in XAML; its code-behind adds nothing beyond loading that
 * markup.
 */
namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.Electrolysis
{
    /// <summary>
    /// Interaction logic for AlkalineProcessOperatingInput.xaml
    /// </summary>
    public partial class AlkalineProcessOperatingInput : System.Windows.Controls.UserControl
    {
        public AlkalineProcessOperatingInput()
        {
            InitializeComponent();
        }
    }
}

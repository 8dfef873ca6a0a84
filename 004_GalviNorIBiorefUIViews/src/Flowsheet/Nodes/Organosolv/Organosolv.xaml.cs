/*
 * Backs a WPF user control that holds no logic beyond loading its XAML.
 */
namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.Organosolv
{
    using System.Windows.Controls;

    /// <summary>
    /// Interaction logic for Organosolv.xaml
    /// </summary>
    public partial class Organosolv : UserControl
    {
        /// <summary>
        /// Calling base() here matches the implicit UserControl constructor call.
        /// </summary>
        public Organosolv() :
            base()
        {
            this.InitializeComponent();
        }
    }
}

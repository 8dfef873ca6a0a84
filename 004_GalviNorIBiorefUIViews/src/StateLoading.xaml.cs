/*
 * Code-behind for a user control that only loads its XAML markup.
 */
using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views
{
    public partial class StateLoading : UserControl
    {
        public StateLoading()
        {
            InitializeComponent();
        }
    }
}

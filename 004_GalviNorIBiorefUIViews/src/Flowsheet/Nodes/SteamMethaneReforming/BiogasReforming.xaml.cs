/*
 * Code-behind for the BiogasReforming user control; the constructor only loads its XAML.
 */
using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.SteamMethaneReforming
{
    public partial class BiogasReforming: UserControl
    {
        public BiogasReforming()
        {
            InitializeComponent();
        }
    }

}

/*
 * WPF user control code-behind; any content or behaviour it has comes from its XAML markup, loaded
 * once in the constructor.
 */
using System.Windows;
using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.KraftMill
{
    /// <summary>
    /// Interaction logic for KraftMillLcaMetric.xaml
    /// </summary>
    public partial class KraftMillLcaMetric : UserControl
    {
        public KraftMillLcaMetric()
        {
            // Loads the markup; any field backed by a named element stays null before this line
            // runs.
            InitializeComponent();
        }
    }
}

/*
 * WPF ItemsControl that renders one element per item of its collection, using layout declared in
 * its XAML.
 */
using GalviNor.IBioref.UI.MessageActions;
using GalviNor.IBioref.UI.Messages;
using GalviNor.IBioref.UI.Utils;
using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.ParametersAndResults.DecisionMakingMetricsSocialAndPolicy.Socioeconomic
{
    /// <summary>
    /// Interaction logic for DomainObjectsRow.xaml
    /// </summary>
    public partial class DomainObjectsRow : ItemsControl
    {
        public DomainObjectsRow()
        {
            // Applies the XAML definition.
            InitializeComponent();
        }
    }
}

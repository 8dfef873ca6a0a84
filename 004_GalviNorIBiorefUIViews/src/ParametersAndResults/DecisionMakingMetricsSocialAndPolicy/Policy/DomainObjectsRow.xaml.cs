/*
 * WPF ItemsControl whose layout is set in XAML, generating one displayed element for each item of
 * its bound or added collection.
 */
using GalviNor.IBioref.UI.MessageActions;
using GalviNor.IBioref.UI.Messages;
using GalviNor.IBioref.UI.Utils;
using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.ParametersAndResults.DecisionMakingMetricsSocialAndPolicy.Policy
{
    /// <summary>
    /// Interaction logic for DomainObjectsRow.xaml
    /// </summary>
    public partial class DomainObjectsRow : ItemsControl
    {
        public DomainObjectsRow()
        {
            InitializeComponent();
        }
    }
}

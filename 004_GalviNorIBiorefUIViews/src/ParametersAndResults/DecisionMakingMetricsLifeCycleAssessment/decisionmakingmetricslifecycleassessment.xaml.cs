/*
 * Hosts the life-cycle assessment decision-metrics view; the constructor loads its XAML, and a
 * double-click handler opens or closes tree items.
 */
namespace GalviNor.IBioref.UI.Views.ParametersAndResults.DecisionMakingMetricsLifeCycleAssessment
{
    /// <summary>
    /// Interaction logic for DecisionMakingMetricsLifeCycleAssessment.xaml
    /// </summary>
    public partial class DecisionMakingMetricsLifeCycleAssessment
    {
        public DecisionMakingMetricsLifeCycleAssessment()
        {
            InitializeComponent();
        }

        private void OnTreeViewItemMouseDoubleClick(object sender, System.Windows.Input.MouseButtonEventArgs e)
        {
            // A sender that is not a TreeViewItem is ignored; otherwise IsExpanded is flipped, so
            // each double-click alternates between open and closed.
            if (sender is System.Windows.Controls.TreeViewItem item)
                item.IsExpanded = !item.IsExpanded;
        }
    }
}

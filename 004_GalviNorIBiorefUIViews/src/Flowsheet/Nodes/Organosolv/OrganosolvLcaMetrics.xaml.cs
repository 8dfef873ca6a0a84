namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.Organosolv
{
    using System.Windows.Controls;

    /// <summary>
    /// Interaction logic for OrganosolvLcaMetrics.
    /// </summary>
    public partial class OrganosolvLcaMetrics : UserControl
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="OrganosolvLcaMetrics"/> class.
        /// </summary>
        public OrganosolvLcaMetrics()
        {
            // Loads the declared layout; without it no XAML content appears.
            this.InitializeComponent();
        }
    }
}

using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.SiteSpecific
{
	/// <summary>
	/// Interaction logic for SustainabilitySubMetric.xaml
	/// </summary>
	public partial class SustainabilitySubMetric : UserControl
	{
		/// <summary>
		/// Loads the XAML layout; this view has no other code-behind logic.
		/// </summary>
		public SustainabilitySubMetric()
		{
			this.InitializeComponent();
		}
	}
}

using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.SiteSpecific
{
	/// <summary>
	/// Interaction logic for SustainabilityInformation.xaml
	/// </summary>
	public partial class SustainabilityInformation : UserControl
	{
		/// <summary>
		/// Loads the XAML layout; this view has no other code-behind logic.
		/// </summary>
		public SustainabilityInformation()
		{
			this.InitializeComponent();
		}
	}
}

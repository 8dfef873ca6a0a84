using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.SiteSpecific
{
	/// <summary>
	/// Interaction logic for SiteSpecific.xaml
	/// </summary>
	public partial class SiteSpecific : UserControl
	{
		/// <summary>
		/// Loads the XAML layout; this view has no other code-behind logic.
		/// </summary>
		public SiteSpecific()
		{
			this.InitializeComponent();
		}
	}
}

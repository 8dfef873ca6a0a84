using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.SiteSpecific
{
	/// <summary>
	/// Interaction logic for ProductionLevel.xaml
	/// </summary>
	public partial class ProductionLevel : UserControl
	{
		/// <summary>
		/// Loads the XAML layout; this view has no other code-behind logic.
		/// </summary>
		public ProductionLevel()
		{
			InitializeComponent();
		}
	}
}

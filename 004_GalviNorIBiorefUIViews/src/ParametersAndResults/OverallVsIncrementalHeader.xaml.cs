using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.ParametersAndResults
{
	/// <summary>
	/// Interaction logic for OverallVsIncrementalHeader.xaml
	/// </summary>
	public partial class OverallVsIncrementalHeader : SubHeaderColumn
	{
		/// <summary>
		/// Loads the XAML layout; there is no logic beyond the base column.
		/// </summary>
		public OverallVsIncrementalHeader()
		{
			InitializeComponent();
		}
	}
}

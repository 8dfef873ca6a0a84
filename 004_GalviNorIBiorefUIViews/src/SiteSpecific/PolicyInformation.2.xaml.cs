/*
 * Code-behind for the policy information panel. A change in its visibility marks the section as
 * seen on a BiorefinerySystemViewModel, and hyperlinks pass their absolute URI to Process.Start.
 */
using System.Diagnostics;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Navigation;
using GalviNor.IBioref.Presentation.ViewModels;

namespace GalviNor.IBioref.UI.Views.SiteSpecific
{
	/// <summary>
	/// Interaction logic for PolicyInformation.xaml
	/// </summary>
	
	public partial class PolicyInformation : UserControl
	{
		public PolicyInformation()
		{
			this.InitializeComponent();
		}

		/// <summary>
		/// Fires on showing and on hiding alike, so the flag is set either way.
		/// </summary>
		private void PolicyInformation_OnIsVisibleChanged(object sender, DependencyPropertyChangedEventArgs e)
		{
			BiorefinerySystemViewModel viewModel = this.DataContext as BiorefinerySystemViewModel;
			if (viewModel != null)
				viewModel.IsPolicyInformationSectionSeen = true;
		}

		private void Hyperlink_OnRequestNavigate(object sender, RequestNavigateEventArgs e)
		{
			Process.Start(new ProcessStartInfo(e.Uri.AbsoluteUri));
			e.Handled = true;
		}
	}
}

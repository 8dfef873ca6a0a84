/*
 * Code-behind for the policy information panel. It records on the bound BiorefinerySystemViewModel
 * that the section was seen and starts a process for each clicked hyperlink address.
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

		private void PolicyInformation_OnIsVisibleChanged(object sender, DependencyPropertyChangedEventArgs e)
		{
			if (this.DataContext is BiorefinerySystemViewModel viewModel)
				viewModel.IsPolicyInformationSectionSeen = true;
		}

		private void Hyperlink_OnRequestNavigate(object sender, RequestNavigateEventArgs e)
		{
			Process.Start(new ProcessStartInfo(e.Uri.AbsoluteUri));
			// Marking the event handled stops the hosting navigation from also following the link.
			e.Handled = true;
		}
	}
}

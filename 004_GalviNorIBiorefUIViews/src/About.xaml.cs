/*
 * Code-behind for the About view, where a double-click on the version text asks the bound
 * AboutViewModel to copy the version to the clipboard.
 */
using System.Windows.Controls;
using System.Windows.Input;
using GalviNor.IBioref.Presentation.ViewModels;

namespace GalviNor.IBioref.UI.Views
{
    /// <summary>
    /// Interaction logic for About.xaml
    /// </summary>
    public partial class About : UserControl
    {
        public About()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Does nothing unless the data context is an AboutViewModel.
        /// </summary>
        private void HandleVersionPreviewMouseDoubleClick(object sender, MouseButtonEventArgs e)
        {
            if (this.DataContext == null)
                return;

            (this.DataContext as AboutViewModel)?.CopyVersionToClipboardCommand.Execute(null);
        }
    }
}

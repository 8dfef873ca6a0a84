/*
 * Asks the GasFeedstockViewModel to confirm a change in the gas feedstock type combo box before
 * the new choice is written back. When the view model confirms, UpdateSource pushes the combo
 * box's SelectedValue into the bound source. When it refuses, UpdateTarget reloads the source
 * value into the combo box, which puts the old selection back.
 */
using GalviNor.IBioref.CultureManagement;
using GalviNor.IBioref.Presentation.ViewModels.Components.SourceAndSinks;
using System.Windows.Controls;

namespace GalviNor.IBioref.UI.Views.Flowsheet.Nodes.GasFeedstock
{
    /// <summary>
    /// Interaction logic for GasFeedstockParameters.xaml
    /// </summary>
    public partial class GasFeedstockParameters : UserControl
    {
        /// <summary>
        /// True only while UpdateTarget is putting the old selection back, so the selection change
        /// raised by that revert returns at once instead of asking the user again.
        /// </summary>
        private bool _SelectionChangedInProgress;

        public GasFeedstockParameters()
        {
            InitializeComponent();
        }

        /// <summary>
        /// This method handles displaying a dialog box to confirm the change in selection of ComboBox for the Gas Feedstock Type.
        /// </summary>
        private void ComboBoxSelectionChanged(object sender, SelectionChangedEventArgs e)
        {
            // Also skips changes made while the culture is switching, so a language change does
            // not trigger a confirmation prompt.
            if (_SelectionChangedInProgress || CultureEventAggregator.IsChangingCulture)
                return;

            var viewModel = this.DataContext as GasFeedstockViewModel;
            if (viewModel == null)
                return;

            var cbSender = sender as ComboBox;
            if (cbSender == null)
                return;

            // An empty RemovedItems means nothing was selected before, as on first load, so there
            // is no earlier choice to confirm or restore.
            if (e.RemovedItems.Count == 0)
                return;

            var bindingExpression = cbSender.GetBindingExpression(System.Windows.Controls.Primitives.Selector.SelectedValueProperty);
            if (bindingExpression == null)
                return;

            if (viewModel.IsChangeConfirmed())
                bindingExpression.UpdateSource();
            else
            {
                _SelectionChangedInProgress = true;
                bindingExpression.UpdateTarget();
                _SelectionChangedInProgress = false;
            }
        }
    }
}

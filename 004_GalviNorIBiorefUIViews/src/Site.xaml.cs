/*
 * Code-behind for the site view, which handles Escape and clicks on the control-name grid. Escape
 * clears the flowsheet selection and resets undo and redo unless a ScientificTextBox has focus. A
 * qualifying click moves keyboard focus to the next element.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using GalviNor.IBioref.Presentation.ViewModels;
using GalviNor.IBioref.Presentation.ViewModels.Site;

namespace GalviNor.IBioref.UI.Views
{
    /// <summary>
    /// Interaction logic for Site.xaml
    /// </summary>
    public partial class Site : UserControl
    {
        public Site()
        {
            InitializeComponent();
            KeyUp += OnKeyUp;
        }

        #region Events

        private void OnKeyUp(Object sender, KeyEventArgs keyEventArgs)
        {
            // Skips an Escape that another element has already marked handled.
            if (keyEventArgs.Key != Key.Escape || keyEventArgs.Handled) return;

            if (!(DataContext is FlowsheetSiteViewModel viewModel)) return;

            if (Keyboard.FocusedElement is ScientificTextBox) return;

            viewModel.SelectedDomainObject = null;
            ((SiteViewModel)viewModel).ResetUndoRedo();
        }

        #endregion

        private void ControlNameGrid_OnMouseUp(Object sender, MouseButtonEventArgs e)
        {
            if (sender is null) return;
            if (((Grid)sender).Name != "ControlNameGrid") return;

            // A click inside a nested ContentControl is left alone unless it lands on an Image or
            // its source is a Grid.
            if (!(e.Source is Grid) && e.Source is ContentControl && !(e.OriginalSource is Image)) return;

            var request = new TraversalRequest(FocusNavigationDirection.Next) { Wrapped = true };

            ((Grid)sender).MoveFocus(request);
        }
    }
}

/*
 * Tree item that manages selection across every instance. It also connects to a
 * FlowsheetSiteViewModel found as the DataContext of an ancestor Grid named IntegrationGrid. Once
 * loaded, it registers itself as that view model's CurrentEditor and applies any pending hyperlink
 * redirection. That is done by selecting the item whose Name equals the redirection value.
 * Choosing an item that has TreeViewItem children moves the selection to the first such child and
 * expands the parent. The selection fields are static, so all instances share them.
 */
using GalviNor.IBioref.ClientModel.DomainObjects.Enums;
using GalviNor.IBioref.Presentation.ViewModels.Site;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;
using GalviNor.IBioref.Presentation.ViewModels.Utilities;

namespace GalviNor.IBioref.UI
{
    #region Class

    public class EditorTreeViewItem : TreeViewItem, IEditorTreeViewItem
    {
        #region Fields
        /// <summary>
        /// Set while the handler changes selection itself, so the Selected events those changes
        /// raise return early.
        /// </summary>
        private static bool changingSelected = false;
        /// <summary>
        /// Shared by all instances; the previously chosen item is deselected when another is
        /// chosen.
        /// </summary>
        private static TreeViewItem _LastSelected = null;
        private FlowsheetSiteViewModel _Flowsheet;
        #endregion

        #region Constructor
        public EditorTreeViewItem()
                  : base()
        {

            Selected += HandleTreeviewItemSelected;
            this.Loaded += OnLoaded;
        }
        #endregion

        #region Private Methods
        private void OnLoaded(object sender, RoutedEventArgs e)
        {
            var parentGrid = FindParent<Grid>(this, "IntegrationGrid");
            if (parentGrid?.DataContext is FlowsheetSiteViewModel flowsheet)
            {
                _Flowsheet = flowsheet;
                _Flowsheet.CurrentEditor = this;
                SelectHyperlinkSection();
            }            
        }
        /// <summary>
        /// Selected bubbles, so OriginalSource may be a nested item. Example: choosing a parent
        /// with children A and B deselects and expands the parent, selects A, and records A as last
        /// selected. Marking the event handled keeps ancestor items from processing it again.
        /// </summary>
        private void HandleTreeviewItemSelected(object sender, RoutedEventArgs e)
        {
            TreeViewItem treeViewItemSelected = e.OriginalSource as TreeViewItem;

            if (changingSelected)
                return;

            if (treeViewItemSelected != null)
            {

                if (_LastSelected != null)
                    _LastSelected.IsSelected = false;

                _LastSelected = treeViewItemSelected;

                if (treeViewItemSelected.HasItems)
                {
                    foreach (var item in treeViewItemSelected.Items)
                    {
                        if (item is TreeViewItem)
                        {
                            changingSelected = true;
                            TreeViewItem selected = item as TreeViewItem;
                            treeViewItemSelected.IsSelected = false;
                            treeViewItemSelected.IsExpanded = true;
                            selected.IsSelected = true;
                            _LastSelected = selected;

                            changingSelected = false;
                            break;

                        }
                    }
                }

            }


            e.Handled = true;
        }

        /// <summary>
        /// Walks visual ancestors, starting at the parent, and returns the first one whose Name
        /// matches and that is a T. Returns null for a null child or when no ancestor matches.
        /// </summary>
        private static T FindParent<T>(DependencyObject child, string parentName) where T : DependencyObject
        {
            //get parent item
            if (child == null)
            {
                return null;
            }
            T resultingParent = null;
            DependencyObject parentObject = VisualTreeHelper.GetParent(child);

            //we've reached the end of the tree
            if (parentObject == null)
            {
                return null;
            }
            do
            {

                var element = (parentObject as FrameworkElement);
                if (element.Name == parentName)
                {
                    if (parentObject is T)
                    {
                        resultingParent = (T)parentObject;
                        break;
                    }
                }
                parentObject = VisualTreeHelper.GetParent(parentObject);

            } while (parentObject != null);

            return resultingParent;
        }

        #endregion

        /// <summary>
        /// Relies on _Flowsheet, which OnLoaded assigns before calling this. It searches the
        /// parent's visual children, EditorTreeViewItems first and then any TreeViewItem. On a
        /// match it selects the item and sets CompleteOperation so the redirection runs only once.
        /// With no match, the redirection stays pending.
        /// </summary>
        public void SelectHyperlinkSection()
        {
            if (_Flowsheet.HyperlinkRedirection == HyperlinkRedirection.None || _Flowsheet.HyperlinkRedirection == HyperlinkRedirection.CompleteOperation)
            {
                return;
            }
            DependencyObject treeView = VisualTreeHelper.GetParent(this);
            var editorTrees = VisualTreeReader.GetChildControls<EditorTreeViewItem>(treeView);

            foreach (var item in editorTrees)
            {
                if (item is EditorTreeViewItem editorTree)
                {
                    if (editorTree.Name == _Flowsheet.HyperlinkRedirection.ToString())
                    {
                        editorTree.IsSelected = true;
                        _Flowsheet.HyperlinkRedirection = HyperlinkRedirection.CompleteOperation;
                        return;
                    }
                }
            }

            // Second pass for plain TreeViewItems whose Name matches the redirection.
            var treeViewItems = VisualTreeReader.GetChildControls<TreeViewItem>(treeView);
            foreach (var item in treeViewItems)
            {
                if (item is TreeViewItem treeViewItem)
                {
                    if (treeViewItem.Name == _Flowsheet.HyperlinkRedirection.ToString())
                    {
                        treeViewItem.IsSelected = true;
                        _Flowsheet.HyperlinkRedirection = HyperlinkRedirection.CompleteOperation;
                        return;
                    }
                }
            }



        }
    }

    #endregion
}

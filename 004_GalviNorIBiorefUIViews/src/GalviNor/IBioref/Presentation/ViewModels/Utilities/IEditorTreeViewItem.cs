namespace GalviNor.IBioref.Presentation.ViewModels.Utilities
{
    /// <summary>
    /// Editor tree shown for the flowsheet's current editor.
    /// </summary>
    public interface IEditorTreeViewItem
    {
        /// <summary>
        /// Selects the section that the flowsheet's hyperlink redirection asks for.
        /// </summary>
        void SelectHyperlinkSection();
    }
}

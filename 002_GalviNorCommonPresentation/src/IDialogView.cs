namespace GalviNor.Common.Presentation
{
    /// <summary>
    /// A dialog window that shows a view model as its content.
    /// </summary>
    public interface IDialogView
    {
        void Close();

        void ShowDialog(CustomViewModelBase viewModel);

        void ShowDialog(CustomViewModelBase viewModel, string title);
    }
}

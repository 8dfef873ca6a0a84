namespace GalviNor.IBioref.ClientModel.Utilities.Services
{
    /// <summary>
    /// Dialogs with the user, through the app's own message box.
    /// </summary>
    public interface IDialogService
    {
        MessageBoxResult ShowMessageBox(string messageBoxText, string caption, MessageBoxButtons buttons, MessageBoxImage image, string stopDisplayingText = "");
    }
}

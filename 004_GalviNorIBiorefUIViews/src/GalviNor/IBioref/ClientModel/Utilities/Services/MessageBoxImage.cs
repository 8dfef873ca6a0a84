namespace GalviNor.IBioref.ClientModel.Utilities.Services
{
    /// <summary>
    /// Icon shown by the app's message box. None shows no icon.
    /// </summary>
    public enum MessageBoxImage
    {
        None,
        Information,
        Question,
        Warning,
        Error
    }
}

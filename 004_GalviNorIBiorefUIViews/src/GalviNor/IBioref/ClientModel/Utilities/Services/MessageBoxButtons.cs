namespace GalviNor.IBioref.ClientModel.Utilities.Services
{
    /// <summary>
    /// Button sets of the app's message box. Ok is another name for OK; both spellings are in use.
    /// </summary>
    public enum MessageBoxButtons
    {
        OK,
        Ok = OK,
        OKCancel,
        YesNo,
        YesNoCancel
    }
}

namespace GalviNor.IBioref.ClientModel.Utilities.Services
{
    /// <summary>
    /// Button the user answered with. None means the box has not been answered yet.
    /// </summary>
    public enum MessageBoxResponseType
    {
        None,
        OK,
        Yes,
        No,
        Cancel
    }
}

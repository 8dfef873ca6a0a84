namespace GalviNor.IBioref.Presentation.ViewModels.Components.Streams
{
    /// <summary>
    /// A stream between two nodes of the flowsheet.
    /// </summary>
    public interface IStreamViewModel
    {
    }
}

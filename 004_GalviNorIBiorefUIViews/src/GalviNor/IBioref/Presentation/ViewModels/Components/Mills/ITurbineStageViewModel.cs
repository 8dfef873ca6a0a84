namespace GalviNor.IBioref.Presentation.ViewModels.Components.Mills
{
    /// <summary>
    /// A stage of a power turbine.
    /// </summary>
    public interface ITurbineStageViewModel
    {
    }
}

namespace GalviNor.IBioref.Presentation.ViewModels.Components.SourceAndSinks
{
    /// <summary>
    /// A source or a sink of the flowsheet (biomass, gas feedstock, utilities, ...).
    /// </summary>
    public interface ISourceAndSinkViewModel
    {
    }
}

namespace GalviNor.IBioref.Presentation.ViewModels
{
    /// <summary>
    /// View model of a menu that chooses the domain object type of a biopathway.
    /// </summary>
    public interface IBiopathwayMenuViewModel
    {
        BiopathwayViewModel BiopathwayViewModel { get; }
    }
}

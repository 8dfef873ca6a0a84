namespace GalviNor.IBioref.UI.CompositionRoot
{
    /// <summary>
    /// Marks the factory of the main window. App uses the class itself; the interface names no
    /// member, since a member returning the window would make the class need WPF to load.
    /// </summary>
    public interface IMainWindowFactory
    {
    }
}

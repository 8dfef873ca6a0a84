using Castle.MicroKernel.Registration;
using Castle.MicroKernel.SubSystems.Configuration;
using Castle.Windsor;
using GalviNor.IBioref.Presentation.ViewModels;

namespace GalviNor.IBioref.UI.CompositionRoot
{
    public class ViewModelsInstaller : IWindsorInstaller
    {
        /// <summary>
        /// One main window view model, shared by the window and the backup and restore services.
        /// </summary>
        public void Install(IWindsorContainer container, IConfigurationStore store)
        {
            container.Register(Component.For<MainWindowViewModel>().LifestyleSingleton());
        }
    }
}

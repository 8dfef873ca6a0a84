using Castle.MicroKernel.Registration;
using Castle.MicroKernel.SubSystems.Configuration;
using Castle.Windsor;
using GalviNor.Common.Logger;
using GalviNor.IBioref.ClientModel.Utilities.Services;
using GalviNor.IBioref.Domain.Utilities.Services;
using GalviNor.IBioref.Presentation.ViewModels.Utilities;

namespace GalviNor.IBioref.UI.CompositionRoot
{
    public class UtilitiesInstaller : IWindsorInstaller
    {
        /// <summary>
        /// The dialog service comes from the UI utility factory, as the view models get it.
        /// </summary>
        public void Install(IWindsorContainer container, IConfigurationStore store)
        {
            container.Register(
                Component.For<IDialogService>().UsingFactoryMethod(kernel => kernel.Resolve<IUIUtilityFactory>().CreateDialogService()).LifestyleTransient(),
                Component.For<IFileLogger>().ImplementedBy<ApplicationFileLogger>().LifestyleSingleton());
        }
    }
}

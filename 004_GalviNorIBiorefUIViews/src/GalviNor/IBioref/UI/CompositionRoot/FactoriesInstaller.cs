using Castle.MicroKernel.Registration;
using Castle.MicroKernel.SubSystems.Configuration;
using Castle.Windsor;
using GalviNor.IBioref.Presentation.ViewModels.Utilities;

namespace GalviNor.IBioref.UI.CompositionRoot
{
    public class FactoriesInstaller : IWindsorInstaller
    {
        public void Install(IWindsorContainer container, IConfigurationStore store)
        {
            container.Register(
                Component.For<IViewModelFactory>().ImplementedBy<ViewModelFactory>().LifestyleSingleton(),
                Component.For<IUIUtilityFactory>().ImplementedBy<UIUtilityFactory>().LifestyleSingleton());
        }
    }
}

using Castle.MicroKernel.Registration;
using Castle.MicroKernel.SubSystems.Configuration;
using Castle.Windsor;
using GalviNor.IBioref.ClientModel.DataAccess;

namespace GalviNor.IBioref.UI.CompositionRoot
{
    public class ServicesInstaller : IWindsorInstaller
    {
        /// <summary>
        /// The data access is transient: each resolve, e.g. by PostInstallationInitializer after
        /// a database change, gets a new one.
        /// </summary>
        public void Install(IWindsorContainer container, IConfigurationStore store)
        {
            container.Register(
                Component.For<IDataAccessService>().ImplementedBy<DataAccessService>().LifestyleTransient(),
                Component.For<IBackupService>().ImplementedBy<BackupService>().LifestyleSingleton(),
                Component.For<IRestoreService>().ImplementedBy<RestoreService>().LifestyleSingleton());
        }
    }
}

using GalviNor.IBioref.ClientModel.DataAccess;
using GalviNor.IBioref.ClientModel.DataAccess.ModelData.XMLData.Equipment;
using GalviNor.IBioref.DataAccess.Services.XMLDataServices;
using GalviNor.IBioref.Domain.BusinessLogic;
using GalviNor.IBioref.Domain.Utilities.Services;
using Castle.Windsor;

namespace GalviNor.IBioref.UI.CompositionRoot
{
    public static class PostInstallationInitializer
    {
        private static IWindsorContainer _WindsorContainer { get; set; }

        public static void Initialize(IWindsorContainer container)
        {
            // Need to be initialize only after updating installation.

            if (_WindsorContainer == null)
            {
                // Only the first container is kept. Later calls passing a different container
                // still use the first.
                _WindsorContainer = container;
            }

            // Information or services who need an update when the dll changes.
            DefaultValuesService.Initialize(_WindsorContainer.Resolve<IDataAccessService>());
            // Both services are re-initialized on every call, each with its own resolve of
            // IDataAccessService.
            LCAMetricsService.InitializeInstance(_WindsorContainer.Resolve<IDataAccessService>());
        }

        /// <summary>
        /// Reuses the stored container, so Initialize must have been called once before.
        /// </summary>
        public static void Refresh()
        {
            // Information or services who need update  if dll changes.
            Initialize( _WindsorContainer);

        }

    }
}

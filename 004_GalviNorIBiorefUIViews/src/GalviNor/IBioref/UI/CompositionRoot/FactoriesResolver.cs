/*
 * Keeps a Windsor container in static state so code outside injection can resolve the view-model
 * factory; Initialize must run first, or resolving throws.
 */
using GalviNor.IBioref.Presentation.ViewModels.Utilities;
using Castle.Windsor;
using System;

namespace GalviNor.IBioref.UI.CompositionRoot
{
    public static class FactoriesResolver
    {
        private static IWindsorContainer _Container { get; set; }

        public static void Initialize(IWindsorContainer container) =>
            _Container = container;

        public static IViewModelFactory ResolveViewModelFactory()
        {
            if (_Container is null)
            {
                throw new NullReferenceException();
            }

            // The container's registered lifestyle decides whether calls share one instance.
            return _Container.Resolve<IViewModelFactory>();
        }
    }
}

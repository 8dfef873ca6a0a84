namespace GalviNor.IBioref.UI.CompositionRoot
{
    using System;
    using GalviNor.IBioref.ClientModel.DataAccess;
    using GalviNor.IBioref.Presentation.ViewModels;
    using GalviNor.IBioref.UI.Views;
    using Castle.MicroKernel.Registration;
    using Castle.Windsor;

    public class MainWindowFactory : IMainWindowFactory, IDisposable
    {
        private readonly WindsorContainer _Container;

        private bool _Disposed;

        public MainWindowFactory()
        {
            _Container =
                new WindsorContainer();

            _Container.Install(
                new IWindsorInstaller[]
                {
                    new ViewModelsInstaller(),
                    new UtilitiesInstaller(),
                    new ServicesInstaller(),
                    new FactoriesInstaller(),
                });
            
            // Runs only after every installer has registered its components, so initialization can
            // resolve any of them.
            PostInstallationInitializer.Initialize(_Container);

            // Also runs after installation, since the factories set up here may depend on
            // registrations from any installer.
            FactoriesResolver.Initialize(_Container);
        }
        
        public MainWindow CreateInstance()
        {
            // Each call builds a new window. Whether its view model is shared depends on how the
            // installers registered it.
            return new MainWindow
            {
                DataContext =
                    ResolveMainWindowViewModel(),
            };
        }

        public void Dispose()
        {
            Dispose(true);

            GC.SuppressFinalize(this);
        }

        private void Dispose(bool disposing)
        {
            // A repeated call returns here, so the container is disposed at most once.
            if (_Disposed)
            {
                return;
            }

            if (disposing)
            {
                // Disposing the container also releases the components it tracks.
                _Container?.Dispose();
            }

            _Disposed =
                true;
        }

        private MainWindowViewModel ResolveMainWindowViewModel()
        {
            return _Container.Resolve<MainWindowViewModel>();
        }

        /// <summary>
        /// Creates and returns a new instance of <see cref="IBackupService"/>.
        /// This service is responsible for handling backup operations within the application.
        /// </summary>
        /// <returns>A configured <see cref="IBackupService"/> instance for performing backup tasks.</returns>
        public IBackupService CreateBackupService()
        {
            return _Container.Resolve<IBackupService>();
        }

        /// <summary>
        /// Creates and returns a new instance of <see cref="IRestoreService"/>.
        /// This service is responsible for handling restore operations within the application.
        /// </summary>
        /// <returns>A configured <see cref="IRestoreService"/> instance for performing restore tasks.</returns>
        public IRestoreService CreateRestoreService()
        {
            return _Container.Resolve<IRestoreService>();
        }
    }
}

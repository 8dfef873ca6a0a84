using System;
using System.ComponentModel;
using System.Threading;
using System.Windows;
using System.Windows.Input;
using CommunityToolkit.Mvvm.Input;
using Microsoft.Win32;
using GalviNor.IBioref.Presentation.ViewModels;
using GalviNor.IBioref.DataAccess.Properties;
using GalviNor.IBioref.UI.CompositionRoot;


namespace GalviNor.IBioref.UI.Views
{
    /// <summary>
    /// Interaction logic for MainWindow.xaml
    /// </summary>
    public partial class MainWindow : Window
    {
        private int SplashScreenLoadingTime { get; }

        public Boolean IsDebugMode
        {
            get { return false; }
        }

        private ICommand _ChangeDatabaseCommand;

        /// <summary>
        /// This starts from the saved user setting, so a path changed in an earlier session is
        /// used.
        /// </summary>
        private String _DatabaseFullPath = Settings.Default.DatabaseFullPath;

        public String DatabaseFullPath
        {
            get { return _DatabaseFullPath; }
            set
            {
                // Setting the same path skips the save and the refresh. A null value throws here.
                if (value.Equals(_DatabaseFullPath))
                    return;

                _DatabaseFullPath = value;
                // The setting is saved to disk before the refresh runs, so the new path survives a
                // restart.
                Settings.Default.DatabaseFullPath = DatabaseFullPath;
                Settings.Default.Save();
                PostInstallationInitializer.Refresh();
            }
        }

        public ICommand ChangeDatabaseCommand
        {
            // The command is created once, when first read, and every binding then gets the same
            // instance.
            get { return _ChangeDatabaseCommand ?? (_ChangeDatabaseCommand = new RelayCommand(ChangeDatabase)); }
        }

        public MainWindow()
        {
            // Display the Splash Screen for certain time
            // while initializing the MainWindow
            SplashScreenLoadingTime = 5000;
            // This blocks the calling thread for 5000 ms, which is five seconds, before any
            // control is built.
            Thread.Sleep(SplashScreenLoadingTime);

            // Initialize the MainWindow
            InitializeComponent();
        }

        /// <summary>
        /// The dialog has no filter, so any file can be chosen. Cancelling leaves the path
        /// unchanged.
        /// </summary>
        private void ChangeDatabase()
        {
            OpenFileDialog openFileDialog = new OpenFileDialog();
            if (openFileDialog.ShowDialog() == true)
                DatabaseFullPath = openFileDialog.FileName;
        }

        #region Events

        void HandleMainWindowClosed(object sender, EventArgs e)
        {
            // Ends the whole process with the current exit code, including any threads still
            // running.
            Environment.Exit(Environment.ExitCode);
        }

        void HandleMainWindowClosing(object sender, CancelEventArgs e)
        {
            // The view model can cancel the close through the event arguments.
            if (DataContext is MainWindowViewModel viewModel)
                viewModel.CloseWindow(e);
        }

        #endregion
    }
}

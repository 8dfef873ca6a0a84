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
        private ICommand _OpenCommand;
        private ICommand _SaveAsCommand;
        private ICommand _LocationCommand;
        private ICommand _AboutCommand;

        /// <summary>
        /// Built at the first opening and shown again at the next ones, with its selection. A change
        /// of database drops it, so the next opening lists the countries of the new database.
        /// </summary>
        private LocationSelectionViewModel _LocationSelectionViewModel;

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
                _LocationSelectionViewModel = null;
            }
        }

        public ICommand ChangeDatabaseCommand
        {
            // The command is created once, when first read, and every binding then gets the same
            // instance.
            get { return _ChangeDatabaseCommand ?? (_ChangeDatabaseCommand = new RelayCommand(ChangeDatabase)); }
        }

        public ICommand OpenCommand
        {
            get { return _OpenCommand ?? (_OpenCommand = new RelayCommand(Open)); }
        }

        public ICommand SaveAsCommand
        {
            get { return _SaveAsCommand ?? (_SaveAsCommand = new RelayCommand(SaveAs)); }
        }

        public ICommand LocationCommand
        {
            get { return _LocationCommand ?? (_LocationCommand = new RelayCommand(ShowLocationSelection)); }
        }

        public ICommand AboutCommand
        {
            get { return _AboutCommand ?? (_AboutCommand = new RelayCommand(ShowAbout)); }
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
            DataContextChanged += (sender, e) => ((MainWindowViewModel)e.NewValue).PropertyChanged += HandleViewModelPropertyChanged;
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

        /// <summary>
        /// Cancelling opens nothing. A file that cannot be read throws to the program's unhandled
        /// error handling.
        /// </summary>
        private void Open()
        {
            var path = ((DialogView)new DialogService().GetDialogView()).ShowOpenFileDialog();
            if (path != "")
                ((MainWindowViewModel)DataContext).Menu.OpenPath(path);
        }

        /// <summary>
        /// With no document open there is nothing to save. The dialog opens in the document's
        /// folder; cancelling saves nothing.
        /// </summary>
        private void SaveAs()
        {
            var viewModel = (MainWindowViewModel)DataContext;
            if (viewModel.CurrentDocument == null)
                return;

            var path = ((DialogView)new DialogService().GetDialogView()).ShowSaveFileDialog(viewModel.Menu.CurrentPath);
            if (path != "")
                viewModel.Menu.SavePath(path);
        }

        private void ShowLocationSelection()
        {
            if (_LocationSelectionViewModel == null)
                _LocationSelectionViewModel = FactoriesResolver.ResolveViewModelFactory().CreateLocationSelectionViewModel();

            new DialogService().GetDialogView().ShowDialog(_LocationSelectionViewModel, "Location");
        }

        private void ShowAbout()
        {
            new DialogService().GetDialogView().ShowDialog(new AboutViewModel(), "About");
        }

        #region Events

        /// <summary>
        /// Each document that becomes current, from the command line, the restore or Open, is
        /// shown in a new site.
        /// </summary>
        void HandleViewModelPropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            if (e.PropertyName == nameof(MainWindowViewModel.CurrentDocument))
                SiteContent.Content = ((MainWindowViewModel)sender).CurrentDocument == null ? null : FactoriesResolver.ResolveViewModelFactory().CreateFlowsheetSiteViewModel();
        }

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

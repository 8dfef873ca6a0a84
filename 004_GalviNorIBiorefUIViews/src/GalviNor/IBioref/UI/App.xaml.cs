/*
 * Starts the WPF application. The constructor registers the diagram and chart license keys and
 * makes menus open to the right. OnStartup builds the main window through MainWindowFactory,
 * checks expiry and shows the window, then stops early if another process with the same name is
 * running. Otherwise it opens a path given as the only command-line argument, hooks the three
 * global exception events, restores saved state and starts the backup service. Crash handlers stop
 * that service with false, and normal exit stops it with true.
 */
using GalviNor.IBioref.ClientModel.DataAccess;
using GalviNor.IBioref.ClientModel.Utilities.Services;
using GalviNor.IBioref.CultureManagement;
using GalviNor.IBioref.Presentation.ViewModels;
using GalviNor.IBioref.UI.CompositionRoot;
using GalviNor.IBioref.UI.Views;
using SciChart.Charting.Visuals;
using System;
using System.Diagnostics;
using System.Linq;
using System.Threading;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Threading;
using MessageBox = GalviNor.IBioref.UI.Views.MessageBox;
using MessageBoxImage = GalviNor.IBioref.ClientModel.Utilities.Services.MessageBoxImage;

namespace GalviNor.IBioref.UI
{
    public partial class App
    {

        /// <summary>
        /// Kept so the exception handlers can reach the window's view model after startup.
        /// </summary>
        private MainWindow _MainWindow;

        /// <summary>
        /// Stays null until the end of OnStartup (and forever in a duplicate instance), hence the
        /// null-conditional calls on it.
        /// </summary>
        private IBackupService _BackupService;
        public App()
        {
            // Set in the constructor so the keys are registered before OnStartup creates any
            // diagram or chart control.
            Northwoods.GoXam.Diagram.LicenseKey = "<GOXAM_LICENSE_KEY>";
            SciChartSurface.SetRuntimeLicenseKey("<SCICHART_LICENSE_KEY>");
            ChangeMenuItemOpeningSideToRight();
        }

        #region Application

        protected override void OnStartup(StartupEventArgs e)
        {
            var mainWindowFactory = new MainWindowFactory();

            _MainWindow = mainWindowFactory.CreateInstance();

            // On expiry this only starts a thread that warns and exits, so the window below can
            // still be shown briefly.
            ValidateDateExpiration();

            _MainWindow.Show();

            // Returning here skips base.OnStartup, file opening, exception hooks, restore and
            // backup, so a duplicate instance only waits for its exit thread.
            if (OtherInstancesRunning())
            {
                return;
            }

            base.OnStartup(e);

            // SingleOrDefault throws when more than one argument is passed; with none the path is
            // null and OpenFile returns at once.
            OpenFile(_MainWindow, e.Args.SingleOrDefault());

            // Hooked only after window creation and file opening, so earlier exceptions do not
            // reach ShowUnhandledException.
            SetupUnhandledExceptionHandling();

            var restoreService = mainWindowFactory.CreateRestoreService();
            // Restore runs before the backup service starts.
            restoreService.Restore();

            _BackupService = mainWindowFactory.CreateBackupService();
            _BackupService.Start();
        }

        #region Single instance

        private static bool OtherInstancesRunning()
        {
            // Reject a single instance running.
            if (IsProcessAlready())
            {
                // The warning runs on its own thread so OnStartup returns at once;
                // Environment.Exit then ends the whole process, UI thread included, once the box
                // is closed.
                new Thread(new ThreadStart(() =>
                {
                    MessageBox.Show(
                        ResourceManagerService.GetResourceString("GenericResource", "InstanceAlreadyRunning"),
                        ResourceManagerService.GetResourceString("GenericResource", "Error"),
                        MessageBoxButtons.OK, MessageBoxImage.Warning
                    );

                    Environment.Exit(0);
                    return;

                })).Start();

                return true;
            }

            return false;
        }

        private static bool IsProcessAlready()
        {
            var currentProcess = Process.GetCurrentProcess();

            // Any other process whose name matches ordinally counts, whatever user or session owns
            // it; the current Id is excluded so the process never matches itself.
            var startedProcesses = Process.
                 GetProcesses().
                 FirstOrDefault(process => process.Id != currentProcess.Id && process.ProcessName.Equals(currentProcess.ProcessName, StringComparison.Ordinal));
            return startedProcesses is not null;
        }
#endregion

        /// <summary>
        /// Verify if the program is expired.
        /// </summary>
        private void ValidateDateExpiration() 
        { 
            if (IsCurrentDateExpired()) 
            {  
                new Thread(new ThreadStart(() => 
                {  
                    MessageBox.Show(  
                        ResourceManagerService.GetResourceString("GenericResource", "TimeBomb_ExpirationMessage2"),  
                        ResourceManagerService.GetResourceString("GenericResource", "TimeBomb_ExpirationTitle"),  
                        MessageBoxButtons.OK, MessageBoxImage.Warning 
                    ); 
                     
                    Environment.Exit(0); 
                    return; 
                      
                })).Start(); 
            }
        }

        /// <summary>
        /// Check if we have an expired program.
        /// </summary>
        ///
        ///<returns>true if we have an expired program.</returns>
        private bool IsCurrentDateExpired() 
        { 
            var expirationDate = new DateTime(2024, 12, 31); 
            var currentDate = DateTime.Today; 
             
            // True only when today is strictly after the expiry date, so the expiry day itself
            // still runs.
            return DateTime.Compare(expirationDate, currentDate) < 0; 
        }

        private static void OpenFile(MainWindow mainWindow, string path)
        {
            if (string.IsNullOrEmpty(path))
            {
                return;
            }

            // If the DataContext is not a MainWindowViewModel the path is ignored without any
            // message.
            var mainWindowViewModel = mainWindow.DataContext as MainWindowViewModel;
            mainWindowViewModel?.Menu.OpenPath(path);
        }

        private void SetupUnhandledExceptionHandling()
        {
            // Catch exceptions from all threads in the AppDomain.
            AppDomain.CurrentDomain.UnhandledException += OnAppDomainUnhandledException;

            // Catch unobserved exceptions from tasks.
            TaskScheduler.UnobservedTaskException += OnUnobservedTaskException;

            // Catch exceptions from the main UI dispatcher thread.
            Dispatcher.UnhandledException += OnDispatcherUnhandledException;
        }

        private void OnAppDomainUnhandledException(object sender, UnhandledExceptionEventArgs args)
        {
            _BackupService?.Stop(false);

            var mainWindowViewModel = _MainWindow.DataContext as MainWindowViewModel;
            mainWindowViewModel?.ShowUnhandledException(args.ExceptionObject as Exception, "AppDomain.CurrentDomain.UnhandledException", false);
        }

        private void OnUnobservedTaskException(object sender, UnobservedTaskExceptionEventArgs args)
        {
            _BackupService?.Stop(false);

            var mainWindowViewModel = _MainWindow.DataContext as MainWindowViewModel;
            mainWindowViewModel?.ShowUnhandledException(args.Exception, "TaskScheduler.UnobservedTaskException", false);
        }

        private void OnDispatcherUnhandledException(object sender, DispatcherUnhandledExceptionEventArgs args)
        {
            // With a debugger attached the exception is left unhandled so it propagates as usual
            // and no dialog is shown.
            if (Debugger.IsAttached)
            {
                return;
            }

            _BackupService?.Stop(false);

            var mainWindowViewModel = _MainWindow.DataContext as MainWindowViewModel;
            // Marking it handled keeps the dispatcher running; this is the only handler that
            // passes true to ShowUnhandledException.
            args.Handled = true;

            mainWindowViewModel?.ShowUnhandledException(args.Exception, "Dispatcher.UnhandledException", true);
        }

        protected override void OnExit(ExitEventArgs e)
        {
            // Normal shutdown is the only place that stops the backup service with true.
            _BackupService?.Stop(true);
            base.OnExit(e);
        }
        #endregion

        /// <summary>
        /// Change menuitem direction From left to right.
        /// </summary>
        /// <remarks>reflection use.</remarks>
        private void ChangeMenuItemOpeningSideToRight()
        {
            // Reads a private static field by reflection; if it is not found the field stays null
            // and nothing is changed.
            var menuDropAlignmentField = typeof(SystemParameters).GetField("_menuDropAlignment", System.Reflection.BindingFlags.Static | System.Reflection.BindingFlags.NonPublic);
            Action setAlignmentValue = () =>
            {
                // Writes only when the system currently reports true, turning it to false.
                if (SystemParameters.MenuDropAlignment && menuDropAlignmentField != null)
                {
                    menuDropAlignmentField.SetValue(null, false);
                }
            };

            setAlignmentValue();
            // Reapplied on every static property change so the value is forced back whenever the
            // system refreshes its parameters.
            SystemParameters.StaticPropertyChanged += (sender, e) => { setAlignmentValue(); };
        }
    }
}

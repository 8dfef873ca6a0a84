/*
 * Application message dialog whose static Show methods build the window and its CustomMessageBox
 * view model on the UI dispatcher, show it modally over the main window and return the button the
 * user chose.
 */
using GalviNor.IBioref.ClientModel.Utilities.Services;
using GalviNor.IBioref.CultureManagement;
using System.Windows;
using MessageBoxResult = GalviNor.IBioref.ClientModel.Utilities.Services.MessageBoxResult;
using MessageBoxImage = GalviNor.IBioref.ClientModel.Utilities.Services.MessageBoxImage;

namespace GalviNor.IBioref.UI.Views
{
    public partial class MessageBox : Window
    {
        /// <summary>
        /// ThreadStatic gives each thread its own slot; it is assigned inside the dispatcher
        /// callback, so on the UI thread.
        /// </summary>
        [System.ThreadStatic]
        private static MessageBox _MessageBox;

        public MessageBox()
        {
            InitializeComponent();
        }

        public static MessageBoxResult Show(string message)
        {
            // Defaults to an empty title, a single OK button and the information icon.
            return Show(string.Empty, message, MessageBoxButtons.Ok, MessageBoxImage.Information);
        }

        public static MessageBoxResult Show(string title, string message, MessageBoxButtons buttonOption, MessageBoxImage image, string stopDisplayingText = "")
        {
            MessageBoxResult result = new MessageBoxResult();

            // BeginInvoke at Send priority followed by Wait blocks the caller until the dialog
            // closes, so result holds the choice that was written inside the callback.
            Application.Current.Dispatcher.BeginInvoke(System.Windows.Threading.DispatcherPriority.Send, new System.Action(() =>
            {
                _MessageBox = new MessageBox();
                // Yes, No and Cancel labels come from GenericResource in the current culture; the
                // OK label is the fixed text "OK".
                var msgBox = new CustomMessageBox(_MessageBox, title, message, buttonOption, image, ResourceManagerService.GetResourceString("GenericResource", "MessageBox_Yes"), ResourceManagerService.GetResourceString("GenericResource", "MessageBox_No"),"OK", ResourceManagerService.GetResourceString("GenericResource", "MessageBox_Cancel"), stopDisplayingText);
                _MessageBox.DataContext = msgBox;
                _MessageBox.Owner = Application.Current.MainWindow;
                _MessageBox.ShowDialog();
                result = msgBox.Result;
            })).Wait();

            return result;
        }
    }

}

using GalviNor.Common.Presentation;
using GalviNor.IBioref.ClientModel.Utilities.Services;
using GalviNor.IBioref.UI.Views;
using Microsoft.Win32;
using System;
using System.Diagnostics.CodeAnalysis;
using System.Windows;
using IDialogService = GalviNor.IBioref.ClientModel.Utilities.Services.IDialogService;
using MessageBox = GalviNor.IBioref.UI.Views.MessageBox;
using MessageBoxImage = GalviNor.IBioref.ClientModel.Utilities.Services.MessageBoxImage;
using MessageBoxResult = GalviNor.IBioref.ClientModel.Utilities.Services.MessageBoxResult;

namespace GalviNor.IBioref.UI
{
    /// <summary>
    /// Represent a dialog service to interact with user.
    /// </summary>
    public class DialogService : IDialogService, GalviNor.Common.Presentation.IDialogService
    {
        private const double DefaultPositionLeft = 125d;
        private const double DefaultPositionTop = 25d;

        /// <summary>
        /// Method for getting dialog view for user.
        /// </summary>
        /// <param name="width">Assign Dialog view width by this parameter.</param>
        /// <param name="height">Assign Dialog view height by this parameter.</param>
        /// <param name="resizeMode">Represent Dialog view resizing availability state.</param>
        /// <param name="sizeToContent">Represent view auto sizing specification.</param>
        /// <param name="windowState">Represent view window state to set as.</param>
        /// <returns></returns>
        public IDialogView GetDialogView(double width = double.NaN,
            double height = double.NaN,
            ResizeMode resizeMode = ResizeMode.NoResize,
            SizeToContent sizeToContent = SizeToContent.WidthAndHeight,
            WindowState windowState = WindowState.Normal)
        {
            // NaN width and height leave sizing to SizeToContent. The owner must already have been
            // shown, since WPF throws on an owner window that never was. Left and Top are fixed
            // screen coordinates.
            return new DialogView
            {
                Width = width,
                Height = height,
                Owner = Application.Current.MainWindow,
                SizeToContent = sizeToContent,
                ResizeMode = resizeMode,
                ShowInTaskbar = false,
                Left = DefaultPositionLeft,
                Top = DefaultPositionTop,
                WindowState = windowState
            };
        }

        /// <summary>
        /// Display message box with default button handling.
        /// </summary>
        /// <returns></returns>
        /// <remarks>Since trough as we use a custom MessageBox, we avoid using MessageBoxResult and use the IBioref world. This should not be usefull in this class by I leave it public since other may rely on this class.</remarks>
        [Obsolete("Use ShowMessageBox type Services.MessageBoxResult instead.", false)]
        public System.Windows.MessageBoxResult ShowMessageBox(string messageBoxText, string caption, MessageBoxButton button, System.Windows.MessageBoxImage icon)
        {
            // Bypasses the custom message box and returns the WPF result type.
            return System.Windows.MessageBox.Show(messageBoxText, caption, button, icon);
        }

        [Obsolete("Use ShowMessageBox type Services.MessageBoxResult instead.", false)]
        [SuppressMessage("Style", "IDE0060:Supprimer le paramètre inutilisé", Justification = "Must not be called anymore.")]
        public System.Windows.MessageBoxResult ShowMessageBox(
            string messageBoxText,
            string caption,
            MessageBoxButton button,
            System.Windows.MessageBoxImage icon,
            System.Windows.MessageBoxResult result)
        {
            return System.Windows.MessageBox.Show(messageBoxText, caption, button, icon, result);
        }

        /// <summary>
        /// Displays a MessageBox.
        /// </summary>
        /// <param name="messageBoxText"></param>
        /// <param name="caption"></param>
        /// <param name="buttons"></param>
        /// <param name="image"></param>
        /// <returns></returns>
        public MessageBoxResult ShowMessageBox(string messageBoxText, string caption, MessageBoxButtons buttons, MessageBoxImage image, string stopDisplayingText = "")
        {
            // Goes through the custom message box. The result type is the service interface's own,
            // not the WPF one.
            return MessageBox.Show(messageBoxText, caption, buttons, image, stopDisplayingText);
        }

        /// <summary>
        /// Displayed an open dialogue to locate a file to open
        /// </summary>
        /// <returns>Paths of the loaded file.</returns>
        public string ShowOpenTextFileDialog()
        {
            var openFileDialogue = new OpenFileDialog
            {
                Title = "Open",
                Filter = "Files|*.csv",
                DefaultExt = ".csv",
                FilterIndex = 1
            };

            // ShowDialog returns a nullable bool, and only an explicit false counts as cancel. A
            // cancel returns an empty string, which callers must check for.
            if(!openFileDialogue.ShowDialog().Equals(false))
            { 
                return openFileDialogue.FileName; //Get file path  
            } 
            else
            {
                return "";
            }
        }

        //Displayed an save dialog to save the file
        public string ShowSaveTextFileDialog()
        {
            // Only .csv files are listed. A name typed without an extension gets .csv appended.
            var saveFileDialogue = new SaveFileDialog
            {
                Title = "Save As",
                Filter = "Files|*.csv",
                DefaultExt = ".csv",
                FilterIndex = 1
            };

            // Same rule as opening: anything but false returns the chosen path, and a cancel
            // returns an empty string.
            if (!saveFileDialogue.ShowDialog().Equals(false))
            {
                return saveFileDialogue.FileName; //Get file path 
            }
            else
            {
                return "";
            }
        }
    }
}

/*
 * Window that shows a view model as a modal dialog and also offers open and save pickers filtered
 * to .brf files. The view model set as data context supplies the dialog content, and ShowDialog
 * blocks until the window closes. Each picker returns the chosen path, or an empty string when
 * cancelled.
 */
using System;
using System.Windows;
using Microsoft.Win32;
using GalviNor.Common.Presentation;

namespace GalviNor.IBioref.UI.Views
{
    /// <summary>
    /// Interaction logic for DialogView.xaml
    /// </summary>
    public partial class DialogView : Window, IDialogView
    {
        private const String FileFilter = "I-BIOREF Files|*.brf";

        public DialogView()
        {
            InitializeComponent();
        }

        void IDialogView.Close()
        {
            Close();
        }

        void IDialogView.ShowDialog(CustomViewModelBase viewModel)
        {
            DataContext = viewModel;
            Title = "";
            ShowDialog();
        }

        void IDialogView.ShowDialog(CustomViewModelBase viewModel, String title)
        {
            DataContext = viewModel;
            Title = title;
            ShowDialog();
        }

        #region IFileDialogService Members

        public String ShowOpenFileDialog()
        {
            OpenFileDialog dialog = new OpenFileDialog();
            dialog.Title = "Open";
            dialog.Filter = FileFilter;
            dialog.FilterIndex = 1;
            dialog.Multiselect = false;

            // ShowDialog returns a nullable bool, so only true counts as a choice and both false
            // and null give the empty string.
            if (dialog.ShowDialog().Equals(true))
                return dialog.FileName;

            return "";
        }

        public String ShowSaveFileDialog(String path)
        {
            SaveFileDialog dialog = new SaveFileDialog();
            dialog.Title = "Save As";
            dialog.Filter = FileFilter;
            dialog.DefaultExt = ".brf";
            dialog.FilterIndex = 1;

            // The picker starts in the folder before the last backslash, so C:\data\a.brf opens in
            // C:\data.
            if (!String.IsNullOrEmpty(path))
                dialog.InitialDirectory = path.Substring(0, path.LastIndexOf('\\'));

            bool? result = dialog.ShowDialog();

            if (result.Equals(false))
                return "";

            String filename = dialog.FileName;

            // A name with no dot gives -1 + 1 = 0, so the whole name is taken as the extension and
            // DefaultExt is appended. Any extension other than DefaultExt is kept in the name,
            // with DefaultExt added after it.
            String extension = filename.Substring(filename.LastIndexOf('.') + 1);

            if (!extension.ToLower().Equals(dialog.DefaultExt))
                filename = filename + "." + dialog.DefaultExt;

            return filename;
        }

        #endregion
    }
}

using System.Windows;
using System.Windows.Input;
using CommunityToolkit.Mvvm.Input;
using GalviNor.Common.Presentation;

namespace GalviNor.IBioref.Presentation.ViewModels
{
    /// <summary>
    /// View model of the About view: shows the program's version and copies it on request.
    /// </summary>
    public class AboutViewModel : CustomViewModelBase
    {
        private ICommand _CopyVersionToClipboardCommand;

        /// <summary>
        /// Version of the program's assembly, e.g. "1.0.0.0".
        /// </summary>
        public string Version { get; } = typeof(AboutViewModel).Assembly.GetName().Version.ToString();

        public ICommand CopyVersionToClipboardCommand
        {
            get
            {
                return _CopyVersionToClipboardCommand ?? (_CopyVersionToClipboardCommand = new RelayCommand(() => Clipboard.SetText(Version)));
            }
        }
    }
}

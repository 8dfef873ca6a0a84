using System.Collections.Generic;
using GalviNor.IBioref.ClientModel.Utilities.Services;
using GalviNor.IBioref.Presentation.ViewModels.Utilities;

namespace GalviNor.IBioref.UI.Tests
{
    /// <summary>
    /// Answers every message box with the given response and records what was shown; as the UI
    /// utility factory, it hands out itself.
    /// </summary>
    public class FakeDialogService : IDialogService, IUIUtilityFactory
    {
        public IDialogService CreateDialogService() => this;

        public MessageBoxResponseType Answer { get; set; } = MessageBoxResponseType.OK;

        public List<(string Text, string Caption, MessageBoxButtons Buttons)> Shown { get; } = new List<(string, string, MessageBoxButtons)>();

        public MessageBoxResult ShowMessageBox(string messageBoxText, string caption, MessageBoxButtons buttons, MessageBoxImage image, string stopDisplayingText = "")
        {
            Shown.Add((messageBoxText, caption, buttons));
            return new MessageBoxResult(Answer, false);
        }
    }
}

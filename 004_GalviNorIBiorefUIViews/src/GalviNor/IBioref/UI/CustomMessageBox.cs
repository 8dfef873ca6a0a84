/*
 * Backs a message box view. The constructor stores the texts, derives which buttons show from the
 * button option, and picks an icon from the image kind. Each button command records a
 * MessageBoxResult holding the pressed response and the stop-displaying checkbox state, then
 * closes the view. ClosingCommand fills in a default result from the button option when the box
 * closes without a button having set one. The Result property holds the outcome.
 */
using GalviNor.IBioref.ClientModel.Utilities.Services;
using CommunityToolkit.Mvvm.Input;
using MahApps.Metro.IconPacks;
using System;
using System.ComponentModel;
using System.Windows.Input;

namespace GalviNor.IBioref.UI
{
    public class CustomMessageBox
    {
        #region Fields
        /// <summary>
        /// Window closed by each button handler; the constructor rejects null.
        /// </summary>
        private readonly Views.MessageBox _View;
        private ICommand _OKCommand;
        private ICommand _YesCommand;
        private ICommand _NoCommand;
        private ICommand _CancelCommand;
        private ICommand _ClosingCommand;
        #endregion


        #region Properties
        public string StopDisplayingText { get; set; }

        /// <summary>
        /// Copied into every result, so its state at the moment of closing is what gets reported.
        /// </summary>
        public bool IsStopDisplayingChecked { get; set; }

        /// <summary>
        /// Only the constructor sets this to true, and only when the stop-displaying text is
        /// non-empty.
        /// </summary>
        public bool IsStopDisplayingVisible { get; set; }

        public string Caption { get; set; }

        public string Message { get; set; }

        public bool IsOKVisible { get; set; }

        public bool IsCancelVisible { get; set; }

        public bool IsYesNoVisible { get; set; }

        public bool IsYesNoCancelVisible { get; set; }

        public string YesText { get; set; }

        public string NoText { get; set; }

        public string OKText { get; set; }

        public string CancelText { get; set; }


        /// <summary>
        /// Keeps its default value when the image kind is not one of the four that are mapped.
        /// </summary>
        public PackIconModernKind IconKind { get; set; }

        /// <summary>
        /// Close treats a ResponseType of None as meaning that no button has been pressed yet.
        /// </summary>
        public MessageBoxResult Result { get; set; }

        public MessageBoxButtons MessageBoxButtons { get; set; }

        #endregion


        #region Commands
        /// <summary>
        /// Each command is created on first access and then cached, so every read returns the same
        /// instance.
        /// </summary>
        public ICommand OKCommand
        {
            get
            {
                return _OKCommand ?? (_OKCommand = new RelayCommand(OK));
            }
        }
        public ICommand YesCommand
        {
            get
            {
                return _YesCommand ?? (_YesCommand = new RelayCommand(Yes));
            }
        }

        public ICommand NoCommand
        {
            get
            {
                return _NoCommand ?? (_NoCommand = new RelayCommand(No));
            }
        }

        public ICommand CancelCommand
        {
            get
            {
                return _CancelCommand ?? (_CancelCommand = new RelayCommand(Cancel));
            }
        }

        public ICommand ClosingCommand
        {
            get
            {
                // Close never sets Cancel on the event args, so the close is never blocked here.
                return _ClosingCommand ?? (_ClosingCommand = new RelayCommand<CancelEventArgs>(Close));
            }
        }
        #endregion

        #region Constructors

        /// <summary>
        /// Throws ArgumentNullException for a null view or message; the other strings may be null.
        /// buttonOption decides both which buttons are visible and the default result when the box
        /// is closed.
        /// </summary>
        public CustomMessageBox(Views.MessageBox view, string message, string caption, MessageBoxButtons buttonOption, MessageBoxImage image, string yesText, string noText, string oKText, string cancelText, string stopDisplayingText)
        {
            if (view == null)
            {
                throw new ArgumentNullException("view");
            }
            if (message == null)
            {
                throw new ArgumentNullException("message");
            }

            _View = view;
            Caption = caption;
            Message = message;
            YesText = yesText;
            NoText = noText;
            OKText = oKText;
            CancelText = cancelText;
            Result = default(MessageBoxResult);
            MessageBoxButtons = buttonOption;
            
            SetButtonVisibility(buttonOption);
            SetImageSource(image);
            
            // A null or empty text leaves the checkbox hidden and StopDisplayingText unset.
            if ( !string.IsNullOrEmpty(stopDisplayingText))
            {
                IsStopDisplayingVisible = true;
                StopDisplayingText = stopDisplayingText;
            }
        }

        #endregion

        #region Methods Events

        /// <summary>
        /// Recording the result before closing means Close finds a non-None response and keeps it.
        /// </summary>
        private void OK()
        {
            Result = new MessageBoxResult(MessageBoxResponseType.OK, IsStopDisplayingChecked);
            _View.Close();
        }

        

        private void Yes()
        {
            Result = new MessageBoxResult(MessageBoxResponseType.Yes, IsStopDisplayingChecked);
            _View.Close();
        }
        private void No()
        {
            Result = new MessageBoxResult(MessageBoxResponseType.No, IsStopDisplayingChecked);
            _View.Close();
        }

        private void Cancel()
        {
            Result = new MessageBoxResult(MessageBoxResponseType.Cancel, IsStopDisplayingChecked);
            _View.Close();
        }
        /// <summary>
        /// Any option other than the three named ones, OK included, shows OK alone. Example:
        /// YesNoCancel shows Yes/No and Cancel and hides OK. IsYesNoCancelVisible is never set
        /// here.
        /// </summary>
        private void SetButtonVisibility(MessageBoxButtons button)
        {
            if (button == MessageBoxButtons.OKCancel)
            {
                IsOKVisible = IsCancelVisible = true;
                IsYesNoVisible = false;
                return;
            }

            if (button == MessageBoxButtons.YesNoCancel)
            {
                IsYesNoVisible = IsCancelVisible = true;
                IsOKVisible = false;
                return;
            }
            if (button == MessageBoxButtons.YesNo)
            {
                IsYesNoVisible = true;
                IsOKVisible = IsCancelVisible = false;
                return;

            }
            IsOKVisible = true;
            IsYesNoVisible = IsCancelVisible = false;
            return;
        }

        /// <summary>
        /// Error maps to WindowsError; any other kind leaves IconKind unchanged.
        /// </summary>
        private void SetImageSource(MessageBoxImage image)
        {
            switch (image)
            {
                case MessageBoxImage.Warning:
                    IconKind = PackIconModernKind.Warning;
                    break;
                case MessageBoxImage.Information:
                    IconKind = PackIconModernKind.Information;
                    break;
                case MessageBoxImage.Question:
                    IconKind = PackIconModernKind.Question;
                    break;
                case MessageBoxImage.Error:
                    IconKind = PackIconModernKind.WindowsError;
                    break;
                default:
                    break;
            }
            return;
        }


        /// <summary>
        /// Example: a YesNo box closed without pressing a button gets No, OK gets OK, and OKCancel
        /// or YesNoCancel gets Cancel. Any other option leaves Result as it was.
        /// </summary>
        private void Close(CancelEventArgs obj)
        {
            // Here I decide if I need to care about the closing event based on the button user choices.
            if (Result.ResponseType != MessageBoxResponseType.None)
            {
                return;
            }
            switch (MessageBoxButtons)
            {
                case MessageBoxButtons.OK:
                    Result = new MessageBoxResult(MessageBoxResponseType.OK, IsStopDisplayingChecked);
                    break;
                case MessageBoxButtons.YesNo:
                    Result = new MessageBoxResult(MessageBoxResponseType.No, IsStopDisplayingChecked);
                    break;
                case MessageBoxButtons.OKCancel:
                case MessageBoxButtons.YesNoCancel:
                    Result = new MessageBoxResult(MessageBoxResponseType.Cancel, IsStopDisplayingChecked);
                    break;
                default:
                    break;
            }
            return;
        }

        #endregion

    }
}

namespace GalviNor.IBioref.ClientModel.Utilities.Services
{
    /// <summary>
    /// Answer of the app's message box. A struct, so the default value reads as an unanswered box
    /// (ResponseType None).
    /// </summary>
    public struct MessageBoxResult
    {
        public MessageBoxResult(MessageBoxResponseType responseType, bool stopDisplaying)
        {
            ResponseType = responseType;
            StopDisplaying = stopDisplaying;
        }

        public MessageBoxResponseType ResponseType { get; }

        /// <summary>
        /// True when the user ticked the "stop displaying" option.
        /// </summary>
        public bool StopDisplaying { get; }
    }
}

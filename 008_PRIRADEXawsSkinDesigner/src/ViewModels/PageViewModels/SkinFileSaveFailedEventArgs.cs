using System;

namespace PRIRADEX.aws.SkinDesigner.ViewModels.PageViewModels
{
    /// <summary>
    /// Raised through DataInvalidated when a skin cannot be saved; Message tells why.
    /// </summary>
    public class SkinFileSaveFailedEventArgs : EventArgs
    {
        public SkinFileSaveFailedEventArgs(string message)
        {
            Message = message;
        }

        public string Message { get; }
    }
}

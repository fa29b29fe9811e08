using System;
using System.Windows;
using PRIRADEX.aws.SkinDesigner.Windows;

namespace PRIRADEX.aws.SkinDesigner.Events
{
    /// <summary>
    /// A view model's request to ask the user a question; the view shows it and hands the answer (Yes = true) back.
    /// </summary>
    public class LocalizedMessageEventArgs : EventArgs
    {
        private readonly Action<bool> _resultAction;

        public LocalizedMessageEventArgs(Action<bool> resultAction, string message)
        {
            _resultAction = resultAction;
            Message = message;
        }

        public string Message { get; }

        public void ShowQuestionBox()
        {
            _resultAction?.Invoke(LocalizedMessageBox.ShowQuestionBox(Message) == MessageBoxResult.Yes);
        }
    }
}

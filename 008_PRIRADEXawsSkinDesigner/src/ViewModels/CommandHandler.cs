using System;
using System.Windows.Input;

namespace PRIRADEX.aws.SkinDesigner.ViewModels
{
    /// <summary>
    /// An <see cref="ICommand"/> that runs the given action; it can always execute.
    /// </summary>
    public class CommandHandler : ICommand
    {
        private readonly Action _action;

        public CommandHandler(Action action)
        {
            _action = action;
        }

        public event EventHandler CanExecuteChanged
        {
            add => CommandManager.RequerySuggested += value;
            remove => CommandManager.RequerySuggested -= value;
        }

        public bool CanExecute(object parameter) => true;

        public void Execute(object parameter) => _action();
    }
}

using System;
using System.Windows.Input;

namespace PRIRADEX.aws.SkinDesigner.ViewModels
{
    /// <summary>
    /// An <see cref="ICommand"/> that runs the given action; it can execute while the given condition holds, or always
    /// when there is none.
    /// </summary>
    public class CommandHandler : ICommand
    {
        private readonly Action _action;
        private readonly Func<bool> _canExecute;

        public CommandHandler(Action action, Func<bool> canExecute = null)
        {
            _action = action;
            _canExecute = canExecute;
        }

        public event EventHandler CanExecuteChanged
        {
            add => CommandManager.RequerySuggested += value;
            remove => CommandManager.RequerySuggested -= value;
        }

        public bool CanExecute(object parameter) => _canExecute?.Invoke() ?? true;

        public void Execute(object parameter) => _action();
    }
}

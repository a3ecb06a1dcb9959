using System;
using System.Windows.Input;

namespace WriteBufferAO.Utility
{
    /// <summary>
    /// Implements <see cref="ICommand"/> for binding the view models' actions to the view.
    /// </summary>
    public class RelayCommand : ICommand
    {
        private readonly Action<object> _execute;
        private readonly Predicate<object> _canExecute;
        private event EventHandler InternalCanExecuteChanged;

        /// <param name="execute">The action to execute.</param>
        /// <param name="canExecute">Whether the command can execute (always when null).</param>
        public RelayCommand(Action<object> execute, Predicate<object> canExecute = null)
        {
            _execute = execute ?? throw new ArgumentNullException(nameof(execute));
            _canExecute = canExecute;
        }

        /// <summary>
        /// Handlers hear WPF's requery and <see cref="RaiseCanExecuteChanged"/>.
        /// </summary>
        public event EventHandler CanExecuteChanged
        {
            add
            {
                CommandManager.RequerySuggested += value;
                InternalCanExecuteChanged += value;
            }
            remove
            {
                CommandManager.RequerySuggested -= value;
                InternalCanExecuteChanged -= value;
            }
        }

        public bool CanExecute(object parameter)
        {
            return _canExecute == null || _canExecute(parameter);
        }

        public void Execute(object parameter)
        {
            _execute(parameter);
        }

        public void RaiseCanExecuteChanged()
        {
            InternalCanExecuteChanged?.Invoke(this, EventArgs.Empty);
        }
    }
}

/*
 * Adapts a pair of delegates to ICommand for view-model binding. Execute forwards to the action,
 * CanExecute to the optional predicate, and change notifications come from WPF's CommandManager
 * requery.
 */
using System;
using System.Windows.Input;

/// <summary>
/// This is the relaycommand class for the viewmodel
/// that forwards command execution to delegates
/// </summary>
public class RelayCommand : ICommand
{
    #region Fields

    private readonly Action<object> _execute;
    private readonly Predicate<object> _canExecute;

    #endregion // Fields

    #region Constructors

    public RelayCommand(Action<object> execute)
        : this(execute, null)
    {
    }

    public RelayCommand(Action<object> execute, Predicate<object> canExecute)
    {
        // The action is required; only the predicate may be null.
        if (execute == null)
        {
            throw new ArgumentNullException("execute");
        }

        _execute = execute;
        _canExecute = canExecute;
    }
    #endregion // Constructors

    #region ICommand Members

    public bool CanExecute(object parameters)
    {
        // Without a predicate the command is always enabled.
        return _canExecute == null || _canExecute(parameters);
    }

    public event EventHandler CanExecuteChanged
    {
        // Subscribers are re-queried whenever CommandManager suggests it, such as after input or
        // focus changes, rather than by an explicit raise from this class.
        add { CommandManager.RequerySuggested += value; }
        remove { CommandManager.RequerySuggested -= value; }
    }

    public void Execute(object parameters)
    {
        _execute(parameters);
    }

    #endregion // ICommand Members
}

using System;
using System.Linq;
using System.Reflection;
using System.Threading.Tasks;
using System.Windows.Input;

namespace PelveNex.ViewModel
{
    /// <summary>
    /// A command that runs the public method of the view model's logic named like the view model
    /// property that holds the command (OkCommand runs OkCommand(object)), then ExecAfterProcess.
    /// </summary>
    public class GenericCommand : ICommand
    {
        private readonly Func<object, bool> _canExecute;
        private readonly AbstractViewModel _vm;
        private string _name;

        public GenericCommand(AbstractViewModel vm) : this(null, vm)
        {
        }

        public GenericCommand(Func<object, bool> canExecute, AbstractViewModel vm)
        {
            this._canExecute = canExecute;
            this._vm = vm;
        }

        public event EventHandler CanExecuteChanged
        {
            add { CommandManager.RequerySuggested += value; }
            remove { CommandManager.RequerySuggested -= value; }
        }

        public bool CanExecute(object parameter)
        {
            return this._canExecute == null || this._canExecute(parameter);
        }

        public async void Execute(object parameter)
        {
            await this.ExecuteAsync(parameter);
        }

        /// <summary>
        /// Runs the logic method with the parameter; a method that returns a Task is awaited. A
        /// method that does not await runs to its end before this returns.
        /// </summary>
        public async Task ExecuteAsync(object parameter)
        {
            if (this._name == null)
            {
                this._name = this._vm.GetType().GetProperties()
                    .First(p => typeof(ICommand).IsAssignableFrom(p.PropertyType) && p.GetValue(this._vm) == this).Name;
            }
            var logic = this._vm.BusinessLogic;
            MethodInfo method = logic.GetType().GetMethod(this._name);
            if (method.Invoke(logic, new[] { parameter }) is Task task)
            {
                await task;
            }
            logic.ExecAfterProcess();
        }
    }
}

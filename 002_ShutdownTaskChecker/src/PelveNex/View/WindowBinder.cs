using System;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using PelveNex.Util;
using PelveNex.View.Trigger.Dialog;
using PelveNex.ViewModel;

namespace PelveNex.View
{
    /// <summary>
    /// Joins each window to its view model. The view model of X.View.About (and of its twin
    /// X.View.AboutW8) is X.ViewModel.AboutViewModel; it becomes the window's DataContext, the
    /// window's Loaded, ContentRendered, Closing and Closed run its commands of those names, and
    /// the view model's requests to open windows, close its window and show messages are answered.
    /// </summary>
    public static class WindowBinder
    {
        /// <summary>
        /// Makes the window and its view model, which gets data through SetInitializeData when
        /// there is any; the window is not shown yet.
        /// </summary>
        public static Window Create(Type windowType, object data)
        {
            string name = windowType.FullName.Replace(".View.", ".ViewModel.");
            if (name.EndsWith("W8"))
            {
                name = name.Substring(0, name.Length - 2);
            }
            var vm = (AbstractViewModel)Activator.CreateInstance(windowType.Assembly.GetType(name + "ViewModel", true));
            var window = (Window)Activator.CreateInstance(windowType);
            window.DataContext = vm;
            vm.WindowInstance = window;
            if (data != null)
            {
                vm.SetInitializeData(data);
            }

            window.Loaded += (s, e) => Execute(vm, e, "LoadedCommand", "Loaded");
            window.ContentRendered += (s, e) => Execute(vm, e, "ContentRenderdCommand");
            window.Closing += (s, e) => Execute(vm, e, "ClosingCommand");
            window.Closed += (s, e) => Execute(vm, e, "ClosedCommand");
            vm.ShowWindowEvent += (s, e) => e.ViewModel = Show(e.WindowType, e.Data, e.IsDialog);
            vm.CloseWindowEvent += (s, e) => window.Close();
            vm.ShowDialogEvent += (s, e) => e.Result = DialogUtil.ShowMessage(e.Dialog.Kind, e.Dialog.Message, e.Dialog is MessageYesNoDialog);
            vm.ObtainingGridEvent += (s, e) => e.Instance = FindGrid(window);
            return window;
        }

        /// <summary>
        /// Shows a new window, modal when isDialog, and returns its view model.
        /// </summary>
        public static AbstractViewModel Show(Type windowType, object data, bool isDialog)
        {
            Window window = Create(windowType, data);
            if (isDialog)
            {
                window.ShowDialog();
            }
            else
            {
                window.Show();
            }
            return (AbstractViewModel)window.DataContext;
        }

        /// <summary>
        /// Runs the first command the view model has under one of the names.
        /// </summary>
        private static void Execute(AbstractViewModel vm, EventArgs e, params string[] names)
        {
            EventCommand.Execute(names.Select(n => vm.GetType().GetProperty(n)?.GetValue(vm)).OfType<ICommand>().FirstOrDefault(), e);
        }

        private static DataGrid FindGrid(DependencyObject element)
        {
            return element as DataGrid
                ?? LogicalTreeHelper.GetChildren(element).OfType<DependencyObject>().Select(FindGrid).FirstOrDefault(grid => grid != null);
        }
    }
}

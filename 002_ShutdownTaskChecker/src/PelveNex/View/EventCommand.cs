using System.Windows;
using System.Windows.Controls;
using System.Windows.Controls.Primitives;
using System.Windows.Input;

namespace PelveNex.View
{
    /// <summary>
    /// Hands element events to commands with their event args: EventCommand.LoadingRow on a
    /// DataGrid, and EventCommand.Click on an element for the Click of the buttons, check boxes and
    /// hyperlinks inside it (Hyperlink.ClickEvent is ButtonBase.ClickEvent, so one handler serves all).
    /// </summary>
    public static class EventCommand
    {
        public static readonly DependencyProperty LoadingRowProperty = DependencyProperty.RegisterAttached(
            "LoadingRow", typeof(ICommand), typeof(EventCommand), new PropertyMetadata(null, OnLoadingRowChanged));

        public static readonly DependencyProperty ClickProperty = DependencyProperty.RegisterAttached(
            "Click", typeof(ICommand), typeof(EventCommand), new PropertyMetadata(null, OnClickChanged));

        public static ICommand GetLoadingRow(DependencyObject element)
        {
            return (ICommand)element.GetValue(LoadingRowProperty);
        }

        public static void SetLoadingRow(DependencyObject element, ICommand value)
        {
            element.SetValue(LoadingRowProperty, value);
        }

        public static ICommand GetClick(DependencyObject element)
        {
            return (ICommand)element.GetValue(ClickProperty);
        }

        public static void SetClick(DependencyObject element, ICommand value)
        {
            element.SetValue(ClickProperty, value);
        }

        /// <summary>
        /// Runs the command with the event args when it can run.
        /// </summary>
        internal static void Execute(ICommand command, object e)
        {
            if (command != null && command.CanExecute(e))
            {
                command.Execute(e);
            }
        }

        private static void OnLoadingRowChanged(DependencyObject element, DependencyPropertyChangedEventArgs e)
        {
            if (e.OldValue == null)
            {
                ((DataGrid)element).LoadingRow += (s, args) => Execute(GetLoadingRow(element), args);
            }
        }

        private static void OnClickChanged(DependencyObject element, DependencyPropertyChangedEventArgs e)
        {
            if (e.OldValue == null)
            {
                ((UIElement)element).AddHandler(ButtonBase.ClickEvent, new RoutedEventHandler((s, args) => Execute(GetClick(element), args)));
            }
        }
    }
}

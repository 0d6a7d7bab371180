using System;
using System.ComponentModel;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using PelveNex.BusinessLogic;
using PelveNex.Model.EventArg;
using PelveNex.View.Trigger.Dialog;

namespace PelveNex.ViewModel
{
    /// <summary>
    /// Base of the view models: change notification, the logic that runs the commands, and the
    /// events through which the logic asks the view to show or close windows and messages.
    /// </summary>
    public abstract class AbstractViewModel : DependencyObject, INotifyPropertyChanged
    {
        public event PropertyChangedEventHandler PropertyChanged;

        public event EventHandler<ShowWindowEventArgs> ShowWindowEvent;

        public event EventHandler CloseWindowEvent;

        public event EventHandler<ShowDialogEventArgs> ShowDialogEvent;

        /// <summary>
        /// The logic whose methods the commands of this view model run.
        /// </summary>
        public abstract AbstractBusinessLogic BusinessLogic { get; }

        /// <summary>
        /// The window this view model belongs to.
        /// </summary>
        public Window WindowInstance { get; set; }

        public void CallRaiseEvent(PropertyChangedEventArgs e)
        {
            this.PropertyChanged?.Invoke(this, e);
        }

        /// <summary>
        /// Takes the data the window was opened with; not called when there is none.
        /// </summary>
        public virtual void SetInitializeData(object data)
        {
        }

        /// <summary>
        /// Asks every command again whether it can run.
        /// </summary>
        public void CommandExecuteCheck()
        {
            CommandManager.InvalidateRequerySuggested();
        }

        internal AbstractViewModel RaiseShowWindowEvent(Type window, object data, bool isDialog)
        {
            var e = new ShowWindowEventArgs(window, data, isDialog);
            this.ShowWindowEvent?.Invoke(this, e);
            return e.ViewModel;
        }

        internal void RaiseCloseWindowEvent()
        {
            this.CloseWindowEvent?.Invoke(this, EventArgs.Empty);
        }

        internal bool RaiseShowDialogEvent(MessageOkDialog dialog)
        {
            var e = new ShowDialogEventArgs(dialog);
            this.ShowDialogEvent?.Invoke(this, e);
            return e.Result;
        }

        #region Event

        /// <summary>
        /// Event handler for Obtaining DataGrid.
        /// </summary>
        public event EventHandler<ObtainingGridEventArgs> ObtainingGridEvent = (e, f) => { };

        /// <summary>
        /// Raise Event for obtain DataGrid.
        /// </summary>
        /// <returns>DataGrid</returns>
        public DataGrid RaiseObtainingGridEvent()
        {
            var instance = new ObtainingGridEventArgs();
            // Handlers run synchronously and are expected to put the grid into Instance before
            // this returns. If several handlers set it, the last one wins.
            this.ObtainingGridEvent(this, instance);
            return instance.Instance;
        }

        #endregion
    }
}

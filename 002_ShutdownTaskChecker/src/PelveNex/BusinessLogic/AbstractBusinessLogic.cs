using System;
using PelveNex.View.Trigger.Dialog;
using PelveNex.ViewModel;

namespace PelveNex.BusinessLogic
{
    /// <summary>
    /// Base of the logic classes. The logic never touches controls: it asks its view model's view
    /// to open windows, close its own window and show messages.
    /// </summary>
    public abstract class AbstractBusinessLogic
    {
        public abstract AbstractViewModel ViewModel { get; }

        /// <summary>
        /// Runs after every command of the view model.
        /// </summary>
        public virtual void ExecAfterProcess()
        {
        }

        /// <summary>
        /// Opens the window (modal when isDialog) with data for its view model, and returns that
        /// view model; for a modal window, after it has closed.
        /// </summary>
        public AbstractViewModel RaiseShowWindowEvent(Type window, object data = null, bool isDialog = true)
        {
            return this.ViewModel.RaiseShowWindowEvent(window, data, isDialog);
        }

        public void RaiseCloseWindowEvent()
        {
            this.ViewModel.RaiseCloseWindowEvent();
        }

        /// <summary>
        /// Shows the message; true for OK or Yes.
        /// </summary>
        public bool RaiseShowDialogEvent(MessageOkDialog dialog)
        {
            return this.ViewModel.RaiseShowDialogEvent(dialog);
        }
    }
}

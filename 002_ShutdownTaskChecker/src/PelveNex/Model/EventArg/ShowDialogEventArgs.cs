using System;
using PelveNex.View.Trigger.Dialog;

namespace PelveNex.Model.EventArg
{
    /// <summary>
    /// Asks the view to show a message; the view puts the answer into Result.
    /// </summary>
    public class ShowDialogEventArgs : EventArgs
    {
        public ShowDialogEventArgs(MessageOkDialog dialog)
        {
            this.Dialog = dialog;
        }

        public MessageOkDialog Dialog { get; }

        public bool Result { get; set; }
    }
}

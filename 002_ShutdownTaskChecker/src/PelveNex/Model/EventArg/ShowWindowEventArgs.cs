using System;
using PelveNex.ViewModel;

namespace PelveNex.Model.EventArg
{
    /// <summary>
    /// Asks the view to open a window; the view puts the window's view model into ViewModel.
    /// </summary>
    public class ShowWindowEventArgs : EventArgs
    {
        public ShowWindowEventArgs(Type windowType, object data, bool isDialog)
        {
            this.WindowType = windowType;
            this.Data = data;
            this.IsDialog = isDialog;
        }

        public Type WindowType { get; }

        public object Data { get; }

        public bool IsDialog { get; }

        public AbstractViewModel ViewModel { get; set; }
    }
}

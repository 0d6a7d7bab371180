using System;
using System.Windows.Controls;

namespace PelveNex.Model.EventArg
{
    /// <summary>
    /// Asks the view for its DataGrid, which it puts into Instance.
    /// </summary>
    public class ObtainingGridEventArgs : EventArgs
    {
        public DataGrid Instance { get; set; }
    }
}

/*
 * Event arguments for the tray icon popup that carry no data beyond EventArgs.
 */
using System;

namespace ShutdownTaskChecker.Model.EventArg
{
    public class TaskTrayIconPopupEventArgs : EventArgs
    {
    }
}

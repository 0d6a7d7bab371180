/*
 * Picks which of two window types to open, based on the OS major version and a user setting, and
 * then delegates to the base class's show-window event.
 */
using ShutdownTaskChecker.Properties;
using PelveNex.BusinessLogic;
using PelveNex.Util;
using PelveNex.ViewModel;
using ShutdownTaskChecker.Model.CheckList;
using ShutdownTaskChecker.Model.EntityFramework;
using ShutdownTaskChecker.Model.Google;
using ShutdownTaskChecker.Model.OneDrive;
using ShutdownTaskChecker.ViewModel;
using System;
using System.Security.Principal;
using System.Timers;
using System.Windows;
using System.Windows.Interop;
using Google;
using Microsoft.OneDrive.Sdk;

namespace ShutdownTaskChecker.BusinessLogic
{
    public abstract class AbstractBusinessLogicW8 : AbstractBusinessLogic
    {
        /// <summary>
        /// A major version of 10 or higher with the Window10Fluent setting on picks w10Window; any
        /// other case picks w8Window. For example, major 6 picks w8Window whatever the setting.
        /// Environment.OSVersion reports what the process sees, which depends on the application
        /// manifest.
        /// </summary>
        public AbstractViewModel RaiseShowWindowEvent(Type w10Window, Type w8Window, object data = null, bool isDialog = true)
        {
            if (Environment.OSVersion.Version.Major >= 10)
            {
                if (Settings.Default.Window10Fluent)
                {
                    return base.RaiseShowWindowEvent(w10Window, data, isDialog);
                }
                else
                {
                    return base.RaiseShowWindowEvent(w8Window, data, isDialog);
                }
            }
            else
            {
                return base.RaiseShowWindowEvent(w8Window, data, isDialog);
            }

        }
        
    }

}

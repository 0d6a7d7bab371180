/*
 * Backs a log viewer window that exposes a list of AuditLogModel entries through the AuditLogs
 * dependency property, together with three commands that are built from the view model alone.
 * LogViewerLogic is created with this view model on the first read of BusinessLogic. Nothing here
 * fills AuditLogs, so it stays null until other code assigns it.
 */
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows;
using System.Windows.Input;
using PelveNex.BusinessLogic;
using PelveNex.ViewModel;
using ShutdownTaskChecker.BusinessLogic;
using ShutdownTaskChecker.Model;

namespace ShutdownTaskChecker.ViewModel
{
    /// <summary>
    /// ViewModel class for log viewer window.
    /// </summary>
    internal class LogViewerViewModel : AbstractViewModel
    {
        #region Constructor

        /// <summary>
        /// Default Constructor.
        /// </summary>
        public LogViewerViewModel()
        {
            // None of these commands is given a condition of its own.
            this.LoadedCommand = new GenericCommand(this);
            this.CloseCommand = new GenericCommand(this);
            this.LoadingRowCommand = new GenericCommand(this);
        }
        #endregion

        #region LogicClass for LogViewerViewModel

        private AbstractBusinessLogic _logic;

        /// <summary>
        /// Logic Class.
        /// </summary>
        public override AbstractBusinessLogic BusinessLogic
        {
            get
            {
                // The type check is a null test, so the logic object is created once and reused on
                // every later read.
                if (!(this._logic is object))
                {
                    this._logic = new LogViewerLogic(this);
                }
                return this._logic;
            }
        }

        #endregion

        #region Properties

        /// <summary>
        /// Property for AuditLogs.
        /// </summary>
        public static readonly DependencyProperty AuditLogsProperty =
            DependencyProperty.Register(
                nameof(AuditLogs),
                typeof(List<AuditLogModel>),
                typeof(LogViewerViewModel),
                new FrameworkPropertyMetadata());

        /// <summary>
        /// AuditLogs.
        /// </summary>
        public List<AuditLogModel> AuditLogs
        {
            get { return (List<AuditLogModel>)this.GetValue(AuditLogsProperty); }
            set
            {
                // The list is stored before the notification, so handlers see the new list.
                // Replacing the list raises the notification, but adding to the existing List does
                // not, since List<T> sends no change events.
                this.SetValue(AuditLogsProperty, value);
                this.CallRaiseEvent(new PropertyChangedEventArgs(nameof(this.AuditLogs)));
            }
        }
        #endregion

        #region Command

        /// <summary>
        /// Gets or sets Loaded Command.
        /// </summary>
        public ICommand LoadedCommand { get; set; }

        /// <summary>
        /// Gets or sets Close Command.
        /// </summary>
        public ICommand CloseCommand { get; set; }

        /// <summary>
        /// Gets or sets LoadingRow Command.
        /// </summary>
        public ICommand LoadingRowCommand { get; set; }

        #endregion
    }
}

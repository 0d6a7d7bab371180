/*
 * Holds the state and commands for the start-up window and its tray icon. A StartUpLogic, created
 * on first read of BusinessLogic, receives this view model. The tray icon image comes from the
 * IconSource dependency property. Plain flags record whether a task window is open, whether
 * shutdown is being blocked and whether a forced termination is under way. The menu-style commands
 * report themselves disabled while IsWindowOpened is true, whereas the lifecycle commands carry no
 * such check. A private handler forwards TaskTrayIconPopup events to this class's subscribers.
 */
using PelveNex.BusinessLogic;
using PelveNex.ViewModel;
using ShutdownTaskChecker.BusinessLogic;
using ShutdownTaskChecker.Model.EventArg;
using System;
using System.Windows;
using System.Windows.Input;

namespace ShutdownTaskChecker.ViewModel
{
    class StartUpViewModel : AbstractViewModel
    {
        private AbstractBusinessLogic _logic;

        public event EventHandler<TaskTrayIconPopupEventArgs> TaskTrayIconPopup;

        public override AbstractBusinessLogic BusinessLogic
        {
            // The logic is created lazily on first access, then reused; it is constructed with
            // this view model.
            get { return _logic == null ? _logic = new StartUpLogic(this) : _logic; }
        }

        public static readonly DependencyProperty IconSourceProperty
            = DependencyProperty.Register( nameof(IconSource), typeof(string), typeof(StartUpViewModel), new FrameworkPropertyMetadata("/Icon/AppIcon_Other.ico"));

        /// <summary>
        /// タスクトレイアイコンのソース
        /// </summary>
        public string IconSource
        {
            get { return (string)GetValue(IconSourceProperty); }
            set 
            {
                SetValue(IconSourceProperty, value);
                // The notification is raised only when the value is set through this wrapper; a
                // binding writing the dependency property directly skips it.
                CallRaiseEvent(new System.ComponentModel.PropertyChangedEventArgs(nameof(IconSource)));
            }
        }

        /// <summary>
        /// タスクウィンドウを開いているか
        /// </summary>
        public bool IsWindowOpened { get; set; }

        /// <summary>
        /// シャットダウン阻止中かどうか
        /// </summary>
        public bool IsShutdownBlock { get; set; }

        /// <summary>
        /// 強制終了中どうか
        /// </summary>
        public bool IsForcedTermination { get; set; }

        /// <summary>
        /// ウィンドウハンドラ
        /// </summary>
        public IntPtr WindowHandle { get; set; }

        /// <summary>
        /// Only the six menu-style commands below receive a can-execute predicate; the others are
        /// built from the view model alone.
        /// </summary>
        public ICommand InitializeCommand { get; set; }
        public ICommand LoadedCommand { get; set; }
        public ICommand ContentRenderdCommand { get; set; }
        public ICommand CreateItemListCommand { get; set; }
        public ICommand TodoCheckCommand { get; set; }
        public ICommand LogViewerCommand { get; set; }
        public ICommand LocalizeCommand { get; set; }
        public ICommand AboutCommand { get; set; }
        public ICommand EndCommand { get; set; }
        public ICommand ClosingCommand { get; set; }
        public ICommand ClosedCommand { get; set; }
        public ICommand HelpCommand { get; set; }
        public StartUpViewModel()
        {
            // The lifecycle and help commands are built without a predicate, so IsWindowOpened
            // does not gate them.
            InitializeCommand = new GenericCommand(this);
            LoadedCommand = new GenericCommand(this);
            ClosingCommand = new GenericCommand(this);
            ClosedCommand = new GenericCommand(this);
            HelpCommand = new GenericCommand(this);
            ContentRenderdCommand = new GenericCommand(this);

            // The predicate reads IsWindowOpened each time CanExecute is queried, so the command
            // reports itself disabled while a task window is open. IsWindowOpened raises no
            // PropertyChanged, so changing it does not by itself notify bound controls.
            CreateItemListCommand = new GenericCommand(o =>
            {
                return !IsWindowOpened;
            },this);

            TodoCheckCommand = new GenericCommand(o =>
            {
                return !IsWindowOpened;
            }, this);

            LogViewerCommand = new GenericCommand(o =>
            {
                return !IsWindowOpened;
            }, this);

            LocalizeCommand = new GenericCommand(o =>
            {
                return !IsWindowOpened;
            }, this);

            AboutCommand = new GenericCommand(o =>
            {
                return !IsWindowOpened;
            }, this);

            // EndCommand is gated the same way, so the application cannot be ended from this
            // command while a task window is open.
            EndCommand = new GenericCommand(o =>
            {
                return !IsWindowOpened;
            }, this);
        }

        /// <summary>
        /// Re-raises the event with the original sender and arguments. It invokes the event field
        /// directly, so a subscriber must be attached before this runs.
        /// </summary>
        private void _logic_TaskTrayIconPopup(object sender, TaskTrayIconPopupEventArgs e)
        {
            TaskTrayIconPopup(sender, e);
        }
    }
}

/*
 * Backs the progress-bar window. The caller passes a Work delegate in through SetInitializeData. A
 * ProgressBarWindowLogic, created on first read of BusinessLogic, receives this view model.
 * CancelButton and Comment are dependency properties whose wrappers also raise PropertyChanged.
 * Result and TokenSource are plain properties with no change notification.
 */
using PelveNex.BusinessLogic;
using PelveNex.ViewModel;
using ShutdownTaskChecker.BusinessLogic;
using ShutdownTaskChecker.Model;
using System.Threading;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Input;

namespace ShutdownTaskChecker.ViewModel
{
    class ProgressBarWindowViewModel : AbstractViewModel
    {
        /// <summary>
        /// Work to run behind the progress window: it gets a cancellation token and a
        /// ProgressBarModel, and its task completes with a bool.
        /// </summary>
        public delegate Task<bool> Work(CancellationToken ct, ProgressBarModel ctrl);

        private AbstractBusinessLogic _logic;

        public override AbstractBusinessLogic BusinessLogic
        {
            // The logic is built on the first read and the same instance is returned afterwards;
            // it is constructed with this view model.
            get { return _logic == null ? _logic = new ProgressBarWindowLogic(this) : _logic; }
        }

        public static readonly DependencyProperty CancelButtonProperty
            = DependencyProperty.Register( nameof(CancelButton), typeof(bool), typeof(ProgressBarWindowViewModel), new FrameworkPropertyMetadata(true));

        public bool CancelButton
        {
            get { return (bool)GetValue(CancelButtonProperty); }
            set 
            {
                SetValue(CancelButtonProperty, value);
                // WPF bindings and direct SetValue calls bypass this wrapper, so PropertyChanged
                // is raised only on assignment through the property.
                CallRaiseEvent(new System.ComponentModel.PropertyChangedEventArgs(nameof(CancelButton)));
            }
        }

        public static readonly DependencyProperty CommentProperty
            = DependencyProperty.Register( nameof(Comment), typeof(string), typeof(ProgressBarWindowViewModel), new FrameworkPropertyMetadata());
        public string Comment
        {
            get { return (string)GetValue(CommentProperty); }
            set 
            {
                SetValue(CommentProperty, value);
                CallRaiseEvent(new System.ComponentModel.PropertyChangedEventArgs(nameof(Comment)));
            }
        }

        /// <summary>
        /// 解析処理
        /// </summary>
        public Work WorkProcess { get; set; }

        /// <summary>
        /// 処理結果
        /// </summary>
        public bool Result { get; set; }

        /// <summary>
        /// 待ち時間用TaskSorce
        /// </summary>
        public CancellationTokenSource TokenSource { get; set; }

        public ICommand CancelCommand { get; set; }
        public ICommand LoadedCommand { get; set; }
        public ICommand ContentRenderdCommand { get; set; }

        public ProgressBarWindowViewModel()
        {
            // These commands get no can-execute predicate, unlike the menu commands in the
            // start-up view model.
            CancelCommand = new GenericCommand(this);
            LoadedCommand = new GenericCommand(this);
            ContentRenderdCommand = new GenericCommand(this);
        }

        public override void SetInitializeData(object data)
        {
            // The cast throws InvalidCastException when data is not a Work; null passes and leaves
            // WorkProcess null.
            WorkProcess = (Work)data;
        }
    }
}

using System.ComponentModel;
using System.Windows;
using System.Windows.Input;
using System.Windows.Media;
using PelveNex.BusinessLogic;
using PelveNex.ViewModel;
using ShutdownTaskChecker.BusinessLogic;
using ShutdownTaskChecker.Model;
using ShutdownTaskChecker.Model.CheckList;

namespace ShutdownTaskChecker.ViewModel
{
    /// <summary>
    /// ViewModel class for ticking the items due now.
    /// </summary>
    internal class TodoCheckViewModel : AbstractViewModel
    {
        #region Constructor

        /// <summary>
        /// Default Constructor.
        /// </summary>
        public TodoCheckViewModel()
        {
            this.DummyCommand = new GenericCommand(this);
            this.LoadedCommand = new GenericCommand(this);
            this.NoAuditCommand = new GenericCommand(this);
            this.OkCommand = new GenericCommand(this);
            this.ClosedCommand = new GenericCommand(this);
            this.CheckedChangeCommand = new GenericCommand(this);
            this.LoadingRowCommand = new GenericCommand(this);
        }
        #endregion

        #region LogicClass for TodoCheckViewModel

        private AbstractBusinessLogic _logic;

        /// <summary>
        /// Logic Class.
        /// </summary>
        public override AbstractBusinessLogic BusinessLogic
        {
            get
            {
                if (!(this._logic is object))
                {
                    this._logic = new TodoCheckLogic(this);
                }
                return this._logic;
            }
        }

        #endregion

        #region Properties

        /// <summary>
        /// The program's check list; its TodoList holds the items due now.
        /// </summary>
        public CheckItemListModel ToDoData
        {
            get { return ApplicationDatas.GetInstance().CheckItems; }
        }

        /// <summary>
        /// Property for SelectedItem.
        /// </summary>
        public static readonly DependencyProperty SelectedItemProperty =
            DependencyProperty.Register(
                nameof(SelectedItem),
                typeof(UserCheckItem),
                typeof(TodoCheckViewModel),
                new FrameworkPropertyMetadata());

        /// <summary>
        /// SelectedItem.
        /// </summary>
        public UserCheckItem SelectedItem
        {
            get { return (UserCheckItem)this.GetValue(SelectedItemProperty); }
            set
            {
                this.SetValue(SelectedItemProperty, value);
                this.CallRaiseEvent(new PropertyChangedEventArgs(nameof(this.SelectedItem)));
            }
        }

        /// <summary>
        /// Property for UnCheckdMessage.
        /// </summary>
        public static readonly DependencyProperty UnCheckdMessageProperty =
            DependencyProperty.Register(
                nameof(UnCheckdMessage),
                typeof(string),
                typeof(TodoCheckViewModel),
                new FrameworkPropertyMetadata());

        /// <summary>
        /// How many items are still unticked.
        /// </summary>
        public string UnCheckdMessage
        {
            get { return (string)this.GetValue(UnCheckdMessageProperty); }
            set
            {
                this.SetValue(UnCheckdMessageProperty, value);
                this.CallRaiseEvent(new PropertyChangedEventArgs(nameof(this.UnCheckdMessage)));
            }
        }

        /// <summary>
        /// Property for UnCheckdMessageColor.
        /// </summary>
        public static readonly DependencyProperty UnCheckdMessageColorProperty =
            DependencyProperty.Register(
                nameof(UnCheckdMessageColor),
                typeof(Brush),
                typeof(TodoCheckViewModel),
                new FrameworkPropertyMetadata());

        /// <summary>
        /// Colour of UnCheckdMessage.
        /// </summary>
        public Brush UnCheckdMessageColor
        {
            get { return (Brush)this.GetValue(UnCheckdMessageColorProperty); }
            set
            {
                this.SetValue(UnCheckdMessageColorProperty, value);
                this.CallRaiseEvent(new PropertyChangedEventArgs(nameof(this.UnCheckdMessageColor)));
            }
        }

        #endregion

        #region Command

        /// <summary>
        /// Dummy command.
        /// </summary>
        public ICommand DummyCommand { get; set; }

        /// <summary>
        /// Gets or sets Loaded Command.
        /// </summary>
        public ICommand LoadedCommand { get; set; }

        /// <summary>
        /// Gets or sets the command when no audit is wanted.
        /// </summary>
        public ICommand NoAuditCommand { get; set; }

        /// <summary>
        /// Gets or sets OK Command.
        /// </summary>
        public ICommand OkCommand { get; set; }

        /// <summary>
        /// Gets or sets Closed Command.
        /// </summary>
        public ICommand ClosedCommand { get; set; }

        /// <summary>
        /// Gets or sets the command when a tick changes.
        /// </summary>
        public ICommand CheckedChangeCommand { get; set; }

        /// <summary>
        /// Gets or sets LoadingRow Command.
        /// </summary>
        public ICommand LoadingRowCommand { get; set; }

        #endregion
    }
}

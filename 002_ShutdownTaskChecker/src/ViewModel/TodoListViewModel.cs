using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Windows;
using System.Windows.Input;
using PelveNex.BusinessLogic;
using PelveNex.ViewModel;
using ShutdownTaskChecker.BusinessLogic;
using ShutdownTaskChecker.Model.CheckList;

namespace ShutdownTaskChecker.ViewModel
{
    /// <summary>
    /// ViewModel class for the list of the items shown at start-up.
    /// </summary>
    internal class TodoListViewModel : AbstractViewModel
    {
        #region Constructor

        /// <summary>
        /// Default Constructor.
        /// </summary>
        public TodoListViewModel()
        {
            this.DummyCommand = new GenericCommand(this);
            this.LoadedCommand = new GenericCommand(this);
            this.CloseCommand = new GenericCommand(this);
            this.LoadingRowCommand = new GenericCommand(this);
        }
        #endregion

        #region LogicClass for TodoListViewModel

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
                    this._logic = new TodoListLogic(this);
                }
                return this._logic;
            }
        }

        #endregion

        #region Properties

        /// <summary>
        /// Property for CheckCollection.
        /// </summary>
        public static readonly DependencyProperty CheckCollectionProperty =
            DependencyProperty.Register(
                nameof(CheckCollection),
                typeof(ObservableCollection<UserCheckItem>),
                typeof(TodoListViewModel),
                new FrameworkPropertyMetadata());

        /// <summary>
        /// Items shown at start-up.
        /// </summary>
        public ObservableCollection<UserCheckItem> CheckCollection
        {
            get { return (ObservableCollection<UserCheckItem>)this.GetValue(CheckCollectionProperty); }
            set
            {
                this.SetValue(CheckCollectionProperty, value);
                this.CallRaiseEvent(new PropertyChangedEventArgs(nameof(this.CheckCollection)));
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

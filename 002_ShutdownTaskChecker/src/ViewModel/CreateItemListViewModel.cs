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
    /// ViewModel class for editing the check list.
    /// </summary>
    internal class CreateItemListViewModel : AbstractViewModel
    {
        #region Constructor

        /// <summary>
        /// Default Constructor.
        /// </summary>
        public CreateItemListViewModel()
        {
            this.DummyCommand = new GenericCommand(this);
            this.LoadedCommand = new GenericCommand(this);
            this.DownloadCommand = new GenericCommand(this);
            this.OldItemRemoveCommand = new GenericCommand(this);
            // Removing and uploading work on the rows selected in the grid.
            this.RemoveCommand = new GenericCommand(o => this.HasSelectedRows(), this);
            this.UploadCommand = new GenericCommand(o => this.HasSelectedRows(), this);
            this.OkCommand = new GenericCommand(this);
            this.CancelCommand = new GenericCommand(this);
            this.NewEntryCommand = new GenericCommand(this);
            // Editing opens the editor on SelectedItem, so it needs one.
            this.EditCommand = new GenericCommand(o => this.SelectedItem is object, this);
            this.LoadingRowCommand = new GenericCommand(this);
        }
        #endregion

        #region LogicClass for CreateItemListViewModel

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
                    this._logic = new CreateItemListLogic(this);
                }
                return this._logic;
            }
        }

        #endregion

        #region Properties

        /// <summary>
        /// Property for TempItems.
        /// </summary>
        public static readonly DependencyProperty TempItemsProperty =
            DependencyProperty.Register(
                nameof(TempItems),
                typeof(ObservableCollection<UserCheckItemV2>),
                typeof(CreateItemListViewModel),
                new FrameworkPropertyMetadata());

        /// <summary>
        /// The list being edited, a copy until OK puts it back.
        /// </summary>
        public ObservableCollection<UserCheckItemV2> TempItems
        {
            get { return (ObservableCollection<UserCheckItemV2>)this.GetValue(TempItemsProperty); }
            set
            {
                this.SetValue(TempItemsProperty, value);
                this.CallRaiseEvent(new PropertyChangedEventArgs(nameof(this.TempItems)));
            }
        }

        /// <summary>
        /// Property for SelectedItem.
        /// </summary>
        public static readonly DependencyProperty SelectedItemProperty =
            DependencyProperty.Register(
                nameof(SelectedItem),
                typeof(UserCheckItemV2),
                typeof(CreateItemListViewModel),
                new FrameworkPropertyMetadata());

        /// <summary>
        /// SelectedItem.
        /// </summary>
        public UserCheckItemV2 SelectedItem
        {
            get { return (UserCheckItemV2)this.GetValue(SelectedItemProperty); }
            set
            {
                this.SetValue(SelectedItemProperty, value);
                this.CallRaiseEvent(new PropertyChangedEventArgs(nameof(this.SelectedItem)));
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
        /// Gets or sets the command when downloading; the parameter names the drive.
        /// </summary>
        public ICommand DownloadCommand { get; set; }

        /// <summary>
        /// Gets or sets the command when removing the items past their end date.
        /// </summary>
        public ICommand OldItemRemoveCommand { get; set; }

        /// <summary>
        /// Gets or sets Remove Command.
        /// </summary>
        public ICommand RemoveCommand { get; set; }

        /// <summary>
        /// Gets or sets the command when uploading; the parameter names the drive.
        /// </summary>
        public ICommand UploadCommand { get; set; }

        /// <summary>
        /// Gets or sets OK Command.
        /// </summary>
        public ICommand OkCommand { get; set; }

        /// <summary>
        /// Gets or sets Cancel Command.
        /// </summary>
        public ICommand CancelCommand { get; set; }

        /// <summary>
        /// Gets or sets the command when adding an item.
        /// </summary>
        public ICommand NewEntryCommand { get; set; }

        /// <summary>
        /// Gets or sets Edit Command.
        /// </summary>
        public ICommand EditCommand { get; set; }

        /// <summary>
        /// Gets or sets LoadingRow Command.
        /// </summary>
        public ICommand LoadingRowCommand { get; set; }

        #endregion

        #region Method

        private bool HasSelectedRows()
        {
            var dgrid = this.RaiseObtainingGridEvent();
            return dgrid is object && dgrid.SelectedItems.Count >= 1;
        }

        #endregion
    }
}

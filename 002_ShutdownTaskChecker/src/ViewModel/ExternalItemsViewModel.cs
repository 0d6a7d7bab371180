using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using PelveNex.BusinessLogic;
using PelveNex.Model.EventArg;
using PelveNex.ViewModel;
using ShutdownTaskChecker.BusinessLogic;
using ShutdownTaskChecker.Model.CheckList;

namespace ShutdownTaskChecker.ViewModel
{
    /// <summary>
    /// ViewModel class for modal window of external items.
    /// </summary>
    internal class ExternalItemsViewModel : AbstractViewModel
    {
        #region Constructor

        /// <summary>
        /// Default Constructor.
        /// </summary>
        public ExternalItemsViewModel()
        {
            this.DummyCommand = new GenericCommand(this);

            // Import is enabled only while the view can supply the grid and at least one row is
            // selected. The grid is requested again through the event on each evaluation, so this
            // class keeps no DataGrid reference.
            this.ImportCommand = new GenericCommand(o =>
            {
                var dgrid = this.RaiseObtainingGridEvent();

                // "is object" is a null test. A null grid or zero selected rows leaves the command
                // disabled.
                if (dgrid is object && dgrid.SelectedItems.Count >= 1)
                {
                    return true;
                }
                else
                {
                    return false;
                }
            }, this);
            this.CancelCommand = new GenericCommand(this);

            this.LoadingRowCommand = new GenericCommand(this);
        }
        #endregion

        #region LogicClass for ExternalItemsViewModel

        private AbstractBusinessLogic _logic;

        /// <summary>
        /// Logic Class.
        /// </summary>
        public override AbstractBusinessLogic BusinessLogic
        {
            get
            {
                // The logic is created on first access and then reused for the lifetime of this
                // instance.
                if (!(this._logic is object))
                {
                    this._logic = new ExternalItemsLogic(this);
                }
                return this._logic;
            }
        }

        #endregion

        #region Properties

        /// <summary>
        /// Property for ExternalList.
        /// </summary>
        public static readonly DependencyProperty ExternalListProperty =
            DependencyProperty.Register(
                nameof(ExternalList),
                typeof(ObservableCollection<UserCheckItem>),
                typeof(ExternalItemsViewModel),
                new FrameworkPropertyMetadata());

        /// <summary>
        /// List(View Model)
        /// </summary>
        public ObservableCollection<UserCheckItem> ExternalList
        {
            get { return (ObservableCollection<UserCheckItem>)this.GetValue(ExternalItemsViewModel.ExternalListProperty); }
            set
            {
                this.SetValue(ExternalItemsViewModel.ExternalListProperty, value);
                // PropertyChanged is raised on every assignment, even when the same collection
                // instance is assigned again.
                this.CallRaiseEvent(new PropertyChangedEventArgs(nameof(this.ExternalList)));
            }
        }

        /// <summary>
        /// List(Model)
        /// </summary>
        public List<UserCheckItem> SelectedItems { get; set; }

        /// <summary>
        /// Result
        /// </summary>
        public bool Result { get; set; }

        #endregion

        #region Command

        /// <summary>
        /// Gets or sets the command when import.
        /// </summary>
        public ICommand ImportCommand { get; set; }

        /// <summary>
        /// Gets or sets the command when cancel.
        /// </summary>
        public ICommand CancelCommand { get; set; }

        /// <summary>
        /// Dummy command.
        /// </summary>
        public ICommand DummyCommand { get; set; }

        /// <summary>
        /// Gets or sets the command when loading row.
        /// </summary>
        public ICommand LoadingRowCommand { get; set; }
        #endregion

        #region Method

        /// <summary>
        /// Method for Initializing Class.
        /// </summary>
        /// <param name="data">Parameter data for Initializing.</param>
        public override void SetInitializeData(object data)
        {
            // This throws InvalidCastException unless data is an
            // ObservableCollection<UserCheckItem>. Null passes the cast and clears the list. The
            // collection is kept by reference, so the caller and the grid share the same instance.
            this.ExternalList = (ObservableCollection<UserCheckItem>)data;
        }

        #endregion
    }
}

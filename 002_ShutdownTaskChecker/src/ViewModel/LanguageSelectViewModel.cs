/*
 * Backs a language selection window. Languages holds a list of LanguageFileModel entries,
 * SelectLanguage and SelectLanguageId hold a chosen entry and an Id, and IsCancelEnabled is a
 * flag; each is a dependency property whose setter also raises a property-changed notification.
 * SetInitializeData takes a LanguageFileModel, copies only its Id and sets the cancel flag to
 * true. LanguageSelectLogic is created with this view model on the first read of BusinessLogic,
 * and nothing in this class sets Result.
 */
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows;
using System.Windows.Input;
using PelveNex.BusinessLogic;
using PelveNex.Model;
using PelveNex.ViewModel;
using ShutdownTaskChecker.BusinessLogic;

namespace ShutdownTaskChecker.ViewModel
{
    /// <summary>
    /// ViewModel class for language selecter window.
    /// </summary>
    internal class LanguageSelectViewModel : AbstractViewModel
    {
        #region Constructor

        /// <summary>
        /// Default Constructor.
        /// </summary>
        public LanguageSelectViewModel()
        {
            // All three commands are built from the view model alone, with no condition of their
            // own. Any binding path must match the upper-case names OK_CLICK and CANCEL_CLICK
            // exactly as written.
            this.Loaded = new GenericCommand(this);
            this.OK_CLICK = new GenericCommand(this);
            this.CANCEL_CLICK = new GenericCommand(this);
        }

        #endregion

        #region LogicClass for LanguageSelectViewModel

        /// <summary>
        /// Cache for the logic object; it stays null until BusinessLogic is first read.
        /// </summary>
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
                    this._logic = new LanguageSelectLogic(this);
                }
                return this._logic;
            }
        }

        #endregion

        #region Properties

        /// <summary>
        /// Property for Languages.
        /// </summary>
        public static readonly DependencyProperty LanguagesProperty =
            DependencyProperty.Register(
                nameof(Languages),
                typeof(List<LanguageFileModel>),
                typeof(LanguageSelectViewModel),
                new FrameworkPropertyMetadata());

        /// <summary>
        /// Languages.
        /// </summary>
        public List<LanguageFileModel> Languages
        {
            // Unset, this is null, and SetInitializeData does not fill it, so it stays null until
            // other code assigns it.
            get { return (List<LanguageFileModel>)this.GetValue(LanguagesProperty); }
            set
            {
                // Replacing the list raises the notification below, but adding to the existing
                // List does not, since List<T> sends no change events of its own.
                this.SetValue(LanguagesProperty, value);
                this.CallRaiseEvent(new PropertyChangedEventArgs(nameof(this.Languages)));
            }
        }

        /// <summary>
        /// Property for SelectLanguage.
        /// </summary>
        public static readonly DependencyProperty SelectLanguageProperty =
            DependencyProperty.Register(
                nameof(SelectLanguage),
                typeof(LanguageFileModel),
                typeof(LanguageSelectViewModel),
                new FrameworkPropertyMetadata());

        /// <summary>
        /// SelectLanguage.
        /// </summary>
        public LanguageFileModel SelectLanguage
        {
            get { return (LanguageFileModel)this.GetValue(SelectLanguageProperty); }
            set
            {
                // The value is stored first, so handlers of the notification raised next read the
                // new value through the getter.
                this.SetValue(SelectLanguageProperty, value);
                this.CallRaiseEvent(new PropertyChangedEventArgs(nameof(this.SelectLanguage)));
            }
        }

        /// <summary>
        /// Property for SelectLanguageId.
        /// </summary>
        public static readonly DependencyProperty SelectLanguageIdProperty =
            DependencyProperty.Register(
                nameof(SelectLanguageId),
                typeof(string),
                typeof(LanguageSelectViewModel),
                new FrameworkPropertyMetadata());

        /// <summary>
        /// SelectLanguageId.
        /// </summary>
        public string SelectLanguageId
        {
            // Kept apart from SelectLanguage: setting one does not update the other in this class,
            // so the two can disagree.
            get { return (string)this.GetValue(SelectLanguageIdProperty); }
            set
            {
                this.SetValue(SelectLanguageIdProperty, value);
                this.CallRaiseEvent(new PropertyChangedEventArgs(nameof(this.SelectLanguageId)));
            }
        }

        /// <summary>
        /// Property for IsCancelEnabled.
        /// </summary>
        public static readonly DependencyProperty IsCancelEnabledProperty =
            DependencyProperty.Register(
                nameof(IsCancelEnabled),
                typeof(bool),
                typeof(LanguageSelectViewModel),
                new FrameworkPropertyMetadata());

        /// <summary>
        /// Gets or sets a value indicating whether cancel is enabled.
        /// </summary>
        public bool IsCancelEnabled
        {
            // Defaults to false until SetInitializeData sets it to true.
            get { return (bool)this.GetValue(IsCancelEnabledProperty); }
            set
            {
                this.SetValue(IsCancelEnabledProperty, value);
                this.CallRaiseEvent(new PropertyChangedEventArgs(nameof(this.IsCancelEnabled)));
            }
        }

        /// <summary>
        /// Result.
        /// </summary>
        public bool Result { get; set; }
        #endregion

        #region Command

        /// <summary>
        /// Gets or sets Loaded Command.
        /// </summary>
        public ICommand Loaded { get; set; }

        /// <summary>
        /// Gets or sets OK Command.
        /// </summary>
        public ICommand OK_CLICK { get; set; }

        /// <summary>
        /// Gets or sets Cancel Command.
        /// </summary>
        public ICommand CANCEL_CLICK { get; set; }
        #endregion

        #region Method

        /// <summary>
        /// Method for Initializing Class.
        /// </summary>
        /// <param name="data">Parameter data for Initializing.</param>
        public override void SetInitializeData(object data)
        {
            // Null data fails on reading Id in the next line, and data of another type fails at
            // this cast, so in both cases the method throws before any property is set.
            var file = (LanguageFileModel)data;
            // Only the Id is copied here; SelectLanguage and Languages stay as they were.
            this.SelectLanguageId = file.Id;
            this.IsCancelEnabled = true;
        }
        #endregion
    }
}

/*
 * Backs a modal editor for one check item, holding its text, a start and end date, a start and end
 * time, seven weekday flags, a startup display flag and a display start date. Each of these is a
 * dependency property whose CLR setter also raises a property-changed notification through
 * CallRaiseEvent. SetInitializeData stores the item it receives in Source, and ItemEditorLogic is
 * created with this view model on the first read of BusinessLogic. The OK command is given a
 * validation lambda built from the two private helpers at the end of the class, and nothing in
 * this class sets IsOk.
 */
using System;
using System.ComponentModel;
using System.Linq;
using System.Windows;
using System.Windows.Input;
using PelveNex.BusinessLogic;
using PelveNex.ViewModel;
using ShutdownTaskChecker.BusinessLogic;
using ShutdownTaskChecker.Model.CheckList;

namespace ShutdownTaskChecker.ViewModel
{
    /// <summary>
    /// ViewModel class for modal window of item editor.
    /// </summary>
    internal class ItemEditorViewModel : AbstractViewModel
    {
        #region Constructor

        /// <summary>
        /// Default Constructor.
        /// </summary>
        public ItemEditorViewModel()
        {
            // Loaded, Cancel and Dummy are built from the view model alone, with no condition of
            // their own; OK is the only command here that is handed a lambda.
            this.LoadedCommand = new GenericCommand(this);
            // The lambda returns true only when all four tests pass: start is not after end for
            // both the dates and the times, CheckText holds something besides line breaks, and at
            // least one weekday flag is set. With unset values the dates and times are all
            // DateTime.MinValue, CheckText is null and every flag is false, so the date and time
            // tests pass but the text test fails, and the result stays false until the fields are
            // filled.
            this.OkCommand = new GenericCommand(o =>
            {
                // StartTime and EndTime are full DateTime values, so their dates are compared as
                // well as their clock times: 09:00 on one day against 08:00 on the next day
                // passes, while the same two times on one day fail. Equal values pass each test,
                // so an empty range is accepted. The || chain stops at the first weekday flag that
                // is true.
                if (this.StartDate <= this.EndDate
                && this.StartTime <= this.EndTime
                && this.HasStringValue(this.CheckText)
                && (this.IsWeekdayEnabled(this.WeekDay0)
                    || this.IsWeekdayEnabled(this.WeekDay1)
                    || this.IsWeekdayEnabled(this.WeekDay2)
                    || this.IsWeekdayEnabled(this.WeekDay3)
                    || this.IsWeekdayEnabled(this.WeekDay4)
                    || this.IsWeekdayEnabled(this.WeekDay5)
                    || this.IsWeekdayEnabled(this.WeekDay6)))
                {
                    return true;
                }

                // Reached when any test fails, for example when CheckText holds only line breaks
                // or no weekday is chosen.
                return false;
            }, this);
            this.CancelCommand = new GenericCommand(this);
            this.DummyCommand = new GenericCommand(this);
        }
        #endregion

        #region LogicClass for ItemEditorViewModel

        /// <summary>
        /// Cache for the logic object; it stays null until BusinessLogic is first read.
        /// </summary>
        private AbstractBusinessLogic _logic;

        /// <summary>
        /// Gets Logic Class.
        /// </summary>
        public override AbstractBusinessLogic BusinessLogic
        {
            get
            {
                // The type check is a null test, so the logic object is created once and the same
                // instance is returned on every later read, tied to this view model for its
                // lifetime.
                if (!(this._logic is object))
                {
                    this._logic = new ItemEditorLogic(this);
                }
                return this._logic;
            }
        }

        #endregion

        #region Properties

        /// <summary>
        /// Property for Item DisplayStartUp.
        /// </summary>
        public static readonly DependencyProperty DisplayStartUpProperty =
            DependencyProperty.Register(
                nameof(DisplayStartUp),
                typeof(bool),
                typeof(ItemEditorViewModel),
                new FrameworkPropertyMetadata());

        /// <summary>
        /// Item DisplayStartUp.
        /// </summary>
        public bool DisplayStartUp
        {
            get { return (bool)this.GetValue(DisplayStartUpProperty); }
            set
            {
                // The value is stored before the notification is raised, so handlers of that
                // notification read the new value through the getter.
                this.SetValue(DisplayStartUpProperty, value);
                // A WPF binding that writes this dependency property calls SetValue directly and
                // does not run this setter, so this notification, like the ones in the other
                // setters below, is raised only when code assigns the CLR property.
                this.CallRaiseEvent(new PropertyChangedEventArgs(nameof(this.DisplayStartUp)));
            }
        }

        /// <summary>
        /// Property for Item CheckText.
        /// </summary>
        public static readonly DependencyProperty CheckTextProperty =
            DependencyProperty.Register(
                nameof(CheckText),
                typeof(string),
                typeof(ItemEditorViewModel),
                new FrameworkPropertyMetadata());

        /// <summary>
        /// Item CheckText.
        /// </summary>
        public string CheckText
        {
            // Unset, this returns null, which HasStringValue treats as having no text.
            get { return (string)this.GetValue(CheckTextProperty); }
            set
            {
                this.SetValue(CheckTextProperty, value);
                this.CallRaiseEvent(new PropertyChangedEventArgs(nameof(this.CheckText)));
            }
        }

        /// <summary>
        /// Property for Item StartDate.
        /// </summary>
        public static readonly DependencyProperty StartDateProperty =
            DependencyProperty.Register(
                nameof(StartDate),
                typeof(DateTime),
                typeof(ItemEditorViewModel),
                new FrameworkPropertyMetadata());

        /// <summary>
        /// Item StartDate.
        /// </summary>
        public DateTime StartDate
        {
            // Unset, the DateTime default is DateTime.MinValue, so a fresh editor starts with
            // StartDate equal to EndDate, which the OK test accepts.
            get { return (DateTime)this.GetValue(StartDateProperty); }
            set
            {
                this.SetValue(StartDateProperty, value);
                this.CallRaiseEvent(new PropertyChangedEventArgs(nameof(this.StartDate)));
            }
        }

        /// <summary>
        /// Property for Item EndDate.
        /// </summary>
        public static readonly DependencyProperty EndDateProperty =
            DependencyProperty.Register(
                nameof(EndDate),
                typeof(DateTime),
                typeof(ItemEditorViewModel),
                new FrameworkPropertyMetadata());

        /// <summary>
        /// Item EndDate.
        /// </summary>
        public DateTime EndDate
        {
            // Compared against StartDate in the OK lambda; an EndDate earlier than StartDate makes
            // the lambda return false.
            get { return (DateTime)this.GetValue(EndDateProperty); }
            set
            {
                this.SetValue(EndDateProperty, value);
                this.CallRaiseEvent(new PropertyChangedEventArgs(nameof(this.EndDate)));
            }
        }

        /// <summary>
        /// Property for Item StartTime.
        /// </summary>
        public static readonly DependencyProperty StartTimeProperty =
            DependencyProperty.Register(
                nameof(StartTime),
                typeof(DateTime),
                typeof(ItemEditorViewModel),
                new FrameworkPropertyMetadata());

        /// <summary>
        /// Item StartTime.
        /// </summary>
        public DateTime StartTime
        {
            // Unlike the date pair, the time pair is also compared with its date part, so a time
            // value carrying a different day changes the result.
            get { return (DateTime)this.GetValue(StartTimeProperty); }
            set
            {
                this.SetValue(StartTimeProperty, value);
                this.CallRaiseEvent(new PropertyChangedEventArgs(nameof(this.StartTime)));
            }
        }

        /// <summary>
        /// Property for Item EndTime.
        /// </summary>
        public static readonly DependencyProperty EndTimeProperty =
            DependencyProperty.Register(
                nameof(EndTime),
                typeof(DateTime),
                typeof(ItemEditorViewModel),
                new FrameworkPropertyMetadata());

        /// <summary>
        /// Item EndTime.
        /// </summary>
        public DateTime EndTime
        {
            // Must not be earlier than StartTime, as a whole DateTime, for the OK lambda to return
            // true.
            get { return (DateTime)this.GetValue(EndTimeProperty); }
            set
            {
                this.SetValue(EndTimeProperty, value);
                this.CallRaiseEvent(new PropertyChangedEventArgs(nameof(this.EndTime)));
            }
        }

        /// <summary>
        /// Property for Item WeekDay0.
        /// </summary>
        public static readonly DependencyProperty WeekDay0Property =
            DependencyProperty.Register(
                nameof(WeekDay0),
                typeof(bool),
                typeof(ItemEditorViewModel),
                new FrameworkPropertyMetadata());

        /// <summary>
        /// Item WeekDay0.
        /// </summary>
        public bool WeekDay0
        {
            // The seven flags WeekDay0 to WeekDay6 default to false, and the OK lambda needs at
            // least one of them to be true.
            get { return (bool)this.GetValue(WeekDay0Property); }
            set
            {
                this.SetValue(WeekDay0Property, value);
                this.CallRaiseEvent(new PropertyChangedEventArgs(nameof(this.WeekDay0)));
            }
        }

        /// <summary>
        /// Property for Item WeekDay1.
        /// </summary>
        public static readonly DependencyProperty WeekDay1Property =
            DependencyProperty.Register(
                nameof(WeekDay1),
                typeof(bool),
                typeof(ItemEditorViewModel),
                new FrameworkPropertyMetadata());

        /// <summary>
        /// Item WeekDay1.
        /// </summary>
        public bool WeekDay1
        {
            get { return (bool)this.GetValue(WeekDay1Property); }
            set
            {
                this.SetValue(WeekDay1Property, value);
                this.CallRaiseEvent(new PropertyChangedEventArgs(nameof(this.WeekDay1)));
            }
        }

        /// <summary>
        /// Property for Item WeekDay2.
        /// </summary>
        public static readonly DependencyProperty WeekDay2Property =
            DependencyProperty.Register(
                nameof(WeekDay2),
                typeof(bool),
                typeof(ItemEditorViewModel),
                new FrameworkPropertyMetadata());

        /// <summary>
        /// Item WeekDay2.
        /// </summary>
        public bool WeekDay2
        {
            get { return (bool)this.GetValue(WeekDay2Property); }
            set
            {
                this.SetValue(WeekDay2Property, value);
                this.CallRaiseEvent(new PropertyChangedEventArgs(nameof(this.WeekDay2)));
            }
        }

        /// <summary>
        /// Property for Item WeekDay3.
        /// </summary>
        public static readonly DependencyProperty WeekDay3Property =
            DependencyProperty.Register(
                nameof(WeekDay3),
                typeof(bool),
                typeof(ItemEditorViewModel),
                new FrameworkPropertyMetadata());

        /// <summary>
        /// Item WeekDay3.
        /// </summary>
        public bool WeekDay3
        {
            get { return (bool)this.GetValue(WeekDay3Property); }
            set
            {
                this.SetValue(WeekDay3Property, value);
                this.CallRaiseEvent(new PropertyChangedEventArgs(nameof(this.WeekDay3)));
            }
        }

        /// <summary>
        /// Property for Item WeekDay4.
        /// </summary>
        public static readonly DependencyProperty WeekDay4Property =
            DependencyProperty.Register(
                nameof(WeekDay4),
                typeof(bool),
                typeof(ItemEditorViewModel),
                new FrameworkPropertyMetadata());

        /// <summary>
        /// Item WeekDay4.
        /// </summary>
        public bool WeekDay4
        {
            get { return (bool)this.GetValue(WeekDay4Property); }
            set
            {
                this.SetValue(WeekDay4Property, value);
                this.CallRaiseEvent(new PropertyChangedEventArgs(nameof(this.WeekDay4)));
            }
        }

        /// <summary>
        /// Property for Item WeekDay5.
        /// </summary>
        public static readonly DependencyProperty WeekDay5Property =
            DependencyProperty.Register(
                nameof(WeekDay5),
                typeof(bool),
                typeof(ItemEditorViewModel),
                new FrameworkPropertyMetadata());

        /// <summary>
        /// Item WeekDay5.
        /// </summary>
        public bool WeekDay5
        {
            get
            {
                return (bool)this.GetValue(WeekDay5Property);
            }
            set
            {
                this.SetValue(WeekDay5Property, value);
                this.CallRaiseEvent(new PropertyChangedEventArgs(nameof(this.WeekDay5)));
            }
        }

        /// <summary>
        /// Property for Item WeekDay6.
        /// </summary>
        public static readonly DependencyProperty WeekDay6Property =
            DependencyProperty.Register(
                nameof(WeekDay6),
                typeof(bool),
                typeof(ItemEditorViewModel),
                new FrameworkPropertyMetadata());


        /// <summary>
        /// Item WeekDay6.
        /// </summary>
        public bool WeekDay6
        {
            get { return (bool)this.GetValue(WeekDay6Property); }
            set
            {
                this.SetValue(WeekDay6Property, value);
                this.CallRaiseEvent(new PropertyChangedEventArgs(nameof(this.WeekDay6)));
            }
        }

        /// <summary>
        /// Property for Item DisplayStartDate.
        /// </summary>
        public static readonly DependencyProperty DisplayStartDateProperty =
            DependencyProperty.Register(
                nameof(DisplayStartDate),
                typeof(DateTime),
                typeof(ItemEditorViewModel),
                new FrameworkPropertyMetadata());

        /// <summary>
        /// Item DisplayStartDate.
        /// </summary>
        public DateTime DisplayStartDate
        {
            // Not read by the OK lambda, so this value, like DisplayStartUp, has no effect on
            // validation.
            get { return (DateTime)this.GetValue(DisplayStartDateProperty); }
            set
            {
                this.SetValue(DisplayStartDateProperty, value);
                this.CallRaiseEvent(new PropertyChangedEventArgs(nameof(this.DisplayStartDate)));
            }
        }

        /// <summary>
        /// Gets or sets instance.
        /// </summary>
        public UserCheckItemV2 Source { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether result is Ok or Cancel.
        /// </summary>
        public bool IsOk { get; set; }
        #endregion

        #region Command

        /// <summary>
        /// Gets or sets the command when loaded.
        /// </summary>
        public ICommand LoadedCommand { get; set; }

        /// <summary>
        /// Gets or sets the command when press ok button.
        /// </summary>
        public ICommand OkCommand { get; set; }

        /// <summary>
        /// Gets or sets the command when press cancel button.
        /// </summary>
        public ICommand CancelCommand { get; set; }

        /// <summary>
        /// Dummy command.
        /// </summary>
        public ICommand DummyCommand { get; set; }
        #endregion

        #region Method

        /// <summary>
        /// Method for Initializing Class.
        /// </summary>
        /// <param name="data">Parameter data for Initializing.</param>
        public override void SetInitializeData(object data)
        {
            // The data is cast to UserCheckItemV2, so a non-null object of another type throws
            // InvalidCastException. Only Source is set: the editable properties above are not
            // filled from it here.
            this.Source = (UserCheckItemV2)data;
        }

        /// <summary>
        /// Value from weekday is enabled.
        /// </summary>
        /// <param name="weekday">Weekday.</param>
        /// <returns>The value is enabled, true. Not, false.</returns>
        private bool IsWeekdayEnabled(bool? weekday)
        {
            // Null and false both give false, so only an explicit true counts. The callers pass
            // plain bool flags, which convert to a bool? that always has a value.
            if (weekday.HasValue && weekday.Value)
            {
                return true;
            }

            return false;
        }

        /// <summary>
        /// The value has string.
        /// </summary>
        /// <param name="value">A value.</param>
        /// <returns>The value has string, true. Not, false.</returns>
        private bool HasStringValue(string value)
        {
            // Removing "\r\n" first and then a lone "\n" strips only line breaks. "\r\n\n" becomes
            // "\n" and then empty, giving false. " " keeps a length of 1, and a lone "\r" also
            // survives, so both give true. Null fails the first test before Replace is called.
            if (value is object
                && value.Replace("\r\n", string.Empty)
                           .Replace("\n", string.Empty).Length > 0)
            {
                return true;
            }

            return false;
        }
        #endregion
    }
}

/*
 * A user-defined checklist item that is bound to the UI and serialized to XML. Each setter stores
 * its value and calls RaisePropertyChanged with the property's name, without comparing the old and
 * new values. The ReCreate methods rebuild the stored date and time fields into plain date or
 * today-based timestamps. GetLogString turns the item into a log line.
 */
using PelveNex.Util;
using System;
using System.ComponentModel;
using System.Xml.Serialization;

namespace ShutdownTaskChecker.Model.CheckList
{
    [Serializable]
    public class UserCheckItem : CheckItem, INotifyPropertyChanged
    {

        /// <summary>
        /// Each new instance gets a fresh GUID string. XmlSerializer calls this constructor and
        /// then sets Guid from the data, so a loaded item keeps its saved GUID.
        /// </summary>
        public UserCheckItem()
        {
            this.Guid = System.Guid.NewGuid().ToString();
        }

        private string _note;

        /// <summary>
        /// Start and end dates are used only for their date part, and start and end times only for
        /// their clock part; see the ReCreate methods.
        /// </summary>
        private DateTime? _startDate;
        private DateTime? _endDate;
        private DateTime? _startTime;
        private DateTime? _endTime;

        /// <summary>
        /// Seven nullable flags, indexed 0 to 6, one per weekday, so null is a third state besides
        /// true and false.
        /// </summary>
        private bool? _weekDay0;
        private bool? _weekDay1;
        private bool? _weekDay2;
        private bool? _weekDay3;
        private bool? _weekDay4;
        private bool? _weekDay5;
        private bool? _weekDay6;

        private DateTime? _lastUpdate;

        private string _guid;

        private string _comment;

        private bool? _checked;


        /// <summary>
        /// Ignored by XmlSerializer: it is not saved, and it stays null after deserialization.
        /// </summary>
        [XmlIgnore]
        public string Note
        {
            get { return this._note; }
            set
            {
                this._note = value;
                this.RaisePropertyChanged("Note");
            }
        }

        public DateTime? StartDate
        {
            get { return this._startDate; }
            set
            {
                this._startDate = value;
                this.RaisePropertyChanged("StartDate");
            }
        }

        public DateTime? EndDate
        {
            get { return this._endDate; }
            set
            {
                this._endDate = value;
                this.RaisePropertyChanged("EndDate");
            }
        }

        public DateTime? StartTime
        {
            get { return this._startTime; }
            set
            {
                this._startTime = value;
                this.RaisePropertyChanged("StartTime");
            }
        }

        public DateTime? EndTime
        {
            get { return this._endTime; }
            set
            {
                this._endTime = value;
                this.RaisePropertyChanged("EndTime");
            }
        }

        public bool? WeekDay0
        {
            get { return this._weekDay0; }
            set
            {
                this._weekDay0 = value;
                this.RaisePropertyChanged("WeekDay0");
            }
        }
        public bool? WeekDay1
        {
            get { return this._weekDay1; }
            set
            {
                this._weekDay1 = value;
                this.RaisePropertyChanged("WeekDay1");
            }
        }
        public bool? WeekDay2
        {
            get { return this._weekDay2; }
            set
            {
                this._weekDay2 = value;
                this.RaisePropertyChanged("WeekDay2");
            }
        }
        public bool? WeekDay3
        {
            get { return this._weekDay3; }
            set
            {
                this._weekDay3 = value;
                this.RaisePropertyChanged("WeekDay3");
            }
        }
        public bool? WeekDay4
        {
            get { return this._weekDay4; }
            set
            {
                this._weekDay4 = value;
                this.RaisePropertyChanged("WeekDay4");
            }
        }
        public bool? WeekDay5
        {
            get { return this._weekDay5; }
            set
            {
                this._weekDay5 = value;
                this.RaisePropertyChanged("WeekDay5");
            }
        }
        public bool? WeekDay6
        {
            get { return this._weekDay6; }
            set
            {
                this._weekDay6 = value;
                this.RaisePropertyChanged("WeekDay6");
            }
        }

        public DateTime? LastUpdate
        {
            get { return this._lastUpdate; }
            set
            {
                this._lastUpdate = value;
                this.RaisePropertyChanged("LastUpdate");
            }
        }

        public string Guid
        {
            get { return this._guid; }
            set
            {
                this._guid = value;
                this.RaisePropertyChanged("Guid");
            }
        }

        /// <summary>
        /// Overrides the base Comment with a plain field and a change notification; it is also the
        /// text that GetLogString writes.
        /// </summary>
        public override string Comment
        {
            get { return this._comment; }
            set
            {
                this._comment = value;
                this.RaisePropertyChanged("Comment");
            }
        }

        public override bool? Checked
        {
            get { return this._checked; }
            set
            {
                this._checked = value;
                this.RaisePropertyChanged("Checked");
            }
        }

        /// <summary>
        /// Returns StartDate with its time cleared, or null when unset. For example, 14:30:15 on
        /// some day becomes 00:00:00 on the same day. The new value's Kind is Unspecified.
        /// </summary>
        public DateTime? ReCreateStartDate()
        {
            DateTime? buffer = null;
            if (this.StartDate.HasValue)
            {
                buffer = new DateTime(this.StartDate.Value.Year, this.StartDate.Value.Month, this.StartDate.Value.Day);
            }

            return buffer;
        }

        /// <summary>
        /// Same as ReCreateStartDate, but for EndDate.
        /// </summary>
        public DateTime? ReCreateEndDate()
        {
            DateTime? buffer = null;
            if (this.EndDate.HasValue)
            {
                buffer = new DateTime(this.EndDate.Value.Year, this.EndDate.Value.Month, this.EndDate.Value.Day);
            }

            return buffer;
        }

        /// <summary>
        /// Puts the stored StartTime's hour, minute and second onto the date of today. For example,
        /// a StartTime of 09:15:30.500 gives today at 09:15:30; milliseconds and the stored date
        /// are dropped. Returns null when StartTime is unset.
        /// </summary>
        public DateTime? ReCreateStartTime(DateTime today)
        {
            DateTime? buffer = null;
            if (this.StartTime.HasValue)
            {
                buffer = new DateTime(today.Year, today.Month, today.Day, this.StartTime.Value.Hour, this.StartTime.Value.Minute, this.StartTime.Value.Second);
            }

            return buffer;
        }

        /// <summary>
        /// Same as ReCreateStartTime, but for EndTime, on the date of today.
        /// </summary>
        public DateTime? ReCreateEndTime(DateTime today)
        {
            DateTime? buffer = null;
            if (this.EndTime.HasValue)
            {
                buffer = new DateTime(today.Year, today.Month, today.Day, this.EndTime.Value.Hour, this.EndTime.Value.Minute, this.EndTime.Value.Second);
            }

            return buffer;
        }

        public override string GetLogString()
        {
            // Fills the LogFormat resource with the comment, last update and checked state.
            // Nullable ToString gives an empty string for null, so unset values appear as empty
            // fields.
            return XmlMessageUtil.GetMessageAsAid(
                ApplicationResource.LogFormat,
                this.Comment,
                this.LastUpdate.ToString(),
                this.Checked.ToString()
                );
        }
    }
}

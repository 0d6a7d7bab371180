using ShutdownTaskChecker.Model.CheckList;
using ShutdownTaskChecker.Model.EntityFramework;
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.IO;
using System.Linq;
using System.Security.Principal;
using System.Xml.Serialization;

namespace ShutdownTaskChecker.Model
{
    /// <summary>
    /// The check list as it is saved, with the audit state and the rules that pick the items due.
    /// </summary>
    public class CheckItemListModel : ICloneable, INotifyPropertyChanged
    {
        private ObservableCollection<UserCheckItemV2> _checkItemList = new ObservableCollection<UserCheckItemV2>();
        private bool _isNeedAudit;
        private DateTime? _approvalTodoListDate;
        private List<UserCheckItem> _todoList = new List<UserCheckItem>();

        public event PropertyChangedEventHandler PropertyChanged;

        public ObservableCollection<UserCheckItemV2> CheckItemList
        {
            get { return this._checkItemList; }
            set
            {
                this._checkItemList = value;
                this.RaisePropertyChanged(nameof(this.CheckItemList));
            }
        }

        /// <summary>
        /// Audit mode: shutdown is held back while items due now are unticked.
        /// </summary>
        public bool IsNeedAudit
        {
            get { return this._isNeedAudit; }
            set
            {
                this._isNeedAudit = value;
                this.RaisePropertyChanged(nameof(this.IsNeedAudit));
            }
        }

        public DateTime? ApprovalTodoListDate
        {
            get { return this._approvalTodoListDate; }
            set
            {
                this._approvalTodoListDate = value;
                this.RaisePropertyChanged(nameof(this.ApprovalTodoListDate));
            }
        }

        /// <summary>
        /// The items due now, as CreateToDoChecks found them last; not saved.
        /// </summary>
        [XmlIgnore]
        public List<UserCheckItem> TodoList
        {
            get { return this._todoList; }
            set
            {
                this._todoList = value;
                this.RaisePropertyChanged(nameof(this.TodoList));
            }
        }

        public void Clear()
        {
            this.CheckItemList.Clear();
            this.TodoList = new List<UserCheckItem>();
        }

        /// <summary>
        /// A deep copy made through XML serialization, so edits to it never reach this list.
        /// </summary>
        public object Clone()
        {
            var serializer = new XmlSerializer(typeof(CheckItemListModel));
            using (var stream = new MemoryStream())
            {
                serializer.Serialize(stream, this);
                stream.Position = 0;
                return serializer.Deserialize(stream);
            }
        }

        /// <summary>
        /// Refreshes TodoList with the items due now. An item not updated since today's start time
        /// (midnight when it has none) was ticked on an earlier day and counts as unticked again.
        /// TodoList stays the same list, with no change raised, while the same items are due, so a
        /// grid bound to it does not load its rows again.
        /// </summary>
        public List<UserCheckItem> CreateToDoChecks()
        {
            DateTime now = DateTime.Now;
            List<UserCheckItem> todo = this.CheckItemList.Where(item => IsDueNow(item, now)).Cast<UserCheckItem>().ToList();
            foreach (UserCheckItem item in todo)
            {
                DateTime start = item.ReCreateStartTime(now) ?? now.Date;
                if (!item.LastUpdate.HasValue || item.LastUpdate.Value < start)
                {
                    item.Checked = false;
                }
            }
            if (!todo.SequenceEqual(this.TodoList))
            {
                this.TodoList = todo;
            }
            return this.TodoList;
        }

        /// <summary>
        /// The items of TodoList that are not ticked.
        /// </summary>
        public List<UserCheckItem> ToDoCheck()
        {
            return this.TodoList.Where(item => item.Checked != true).ToList();
        }

        /// <summary>
        /// The items shown at start-up: flagged for it and due today, whatever their time span.
        /// </summary>
        public ObservableCollection<UserCheckItem> CreateToDoList()
        {
            DateTime today = DateTime.Today;
            return new ObservableCollection<UserCheckItem>(this.CheckItemList.Where(item => item.DisplayStartUp && IsDueToday(item, today)));
        }

        public CheckMainRow GetDbLogCheckMainRow(DateTime insertDate)
        {
            return new CheckMainRow()
            {
                InsertDate = insertDate,
                ApprovalTodoListDate = this.ApprovalTodoListDate,
                IsNeedAudit = this.IsNeedAudit,
                InsertUser = WindowsIdentity.GetCurrent().Name,
            };
        }

        public IEnumerable<CheckDataRow> GetDbLogCheckDatas(DateTime insertDate)
        {
            return this.TodoList.Select(item => new CheckDataRow()
            {
                InsertDate = insertDate,
                ID = item.Guid,
                Name = item.Comment,
                LastUpdate = item.LastUpdate,
                IsChecked = item.Checked,
            }).ToList();
        }

        /// <summary>
        /// Due today: today lies within StartDate..EndDate by date (a missing bound is open) and the
        /// weekday flag WeekDay0 (Sunday) to WeekDay6 of today is set.
        /// </summary>
        private static bool IsDueToday(UserCheckItem item, DateTime today)
        {
            DateTime? start = item.ReCreateStartDate();
            DateTime? end = item.ReCreateEndDate();
            bool?[] weekDays = { item.WeekDay0, item.WeekDay1, item.WeekDay2, item.WeekDay3, item.WeekDay4, item.WeekDay5, item.WeekDay6 };
            return (!start.HasValue || start.Value <= today.Date)
                && (!end.HasValue || today.Date <= end.Value)
                && weekDays[(int)today.DayOfWeek] == true;
        }

        /// <summary>
        /// Due now: due today and now lies within today's StartTime..EndTime (a missing bound is open).
        /// </summary>
        private static bool IsDueNow(UserCheckItem item, DateTime now)
        {
            DateTime? start = item.ReCreateStartTime(now);
            DateTime? end = item.ReCreateEndTime(now);
            return IsDueToday(item, now)
                && (!start.HasValue || start.Value <= now)
                && (!end.HasValue || now <= end.Value);
        }

        private void RaisePropertyChanged(string propertyName)
        {
            this.PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }
    }
}

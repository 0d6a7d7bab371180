/*
 * Edits the schedule and text of a single check item in a dialog. LoadedCommand copies _vm.Source
 * into the view model field by field and fills a default wherever the item has no value. OkCommand
 * writes every field back into that same Source object before closing. CancelCommand only sets
 * IsOk to false and closes, so edits made in the window are dropped because nothing reaches Source
 * until OK. The caller reads IsOk to tell the two outcomes apart.
 */
using System;
using System.Windows.Controls;
using PelveNex.BusinessLogic;
using PelveNex.ViewModel;
using ShutdownTaskChecker.ViewModel;
using ShutdownTaskChecker.Model.CheckList;

namespace ShutdownTaskChecker.BusinessLogic
{
    class ItemEditorLogic : AbstractBusinessLogic
    {
        private ItemEditorViewModel _vm;
        
        public override AbstractViewModel ViewModel
        {
            get
            {
                return this._vm;
            }
        }

        public ItemEditorLogic(ItemEditorViewModel vm)
        {
            this._vm = vm;
        }

        public void DummyCommand(object o)
        {
        }

        public void LoadedCommand(object o)
        {
            UserCheckItemV2 item = this._vm.Source;
            // The display start date is today whatever the item holds.
            this._vm.DisplayStartDate = DateTime.Today;
            this._vm.CheckText = item.Comment;
            if (item.StartDate.HasValue)
            {
                DateTime start = item.StartDate.Value;
                // Rebuilding the date from year, month and day drops the time of day, so a stored
                // 14:30 start becomes midnight of the same day.
                this._vm.StartDate = new DateTime(start.Year, start.Month, start.Day);
            }
            else
            {
                this._vm.StartDate = DateTime.Today;
            }
            if (item.EndDate.HasValue)
            {
                DateTime end = item.EndDate.Value;
                this._vm.EndDate = new DateTime(end.Year, end.Month, end.Day);
            }
            else
            {
                // With no end date, the range runs to the last day DateTime can hold, which leaves
                // it open-ended.
                this._vm.EndDate = new DateTime(9999, 12, 31);
            }
            if (item.StartTime.HasValue)
            {
                DateTime start = item.StartTime.Value;
                // Times are moved onto day one of year one, so only hour, minute and second carry
                // over and milliseconds are dropped.
                this._vm.StartTime = new DateTime(1, 1, 1, start.Hour, start.Minute, start.Second);
            }
            else
            {
                // A missing start time defaults to the start of the day.
                this._vm.StartTime = new DateTime(1, 1, 1, 00, 00, 00);
            }
            if (item.EndTime.HasValue)
            {
                DateTime end = item.EndTime.Value;
                this._vm.EndTime = new DateTime(1, 1, 1, end.Hour, end.Minute, end.Second);
            }
            else
            {
                // A missing end time defaults to the last second of the day, so an item with
                // neither time covers the whole day.
                this._vm.EndTime = new DateTime(1, 1, 1, 23, 59, 59);
            }
            if (item.WeekDay0.HasValue)
            {
                // An unset weekday flag is shown as not selected. The same rule holds for all
                // seven flags below.
                this._vm.WeekDay0 = item.WeekDay0.Value;
            }
            else
            {
                this._vm.WeekDay0 = false;
            }
            if (item.WeekDay1.HasValue)
            {
                this._vm.WeekDay1 = item.WeekDay1.Value;
            }
            else
            {
                this._vm.WeekDay1 = false;
            }
            if (item.WeekDay2.HasValue)
            {
                this._vm.WeekDay2 = item.WeekDay2.Value;
            }
            else
            {
                this._vm.WeekDay2 = false;
            }
            if (item.WeekDay3.HasValue)
            {
                this._vm.WeekDay3 = item.WeekDay3.Value;
            }
            else
            {
                this._vm.WeekDay3 = false;
            }
            if (item.WeekDay4.HasValue)
            {
                this._vm.WeekDay4 = item.WeekDay4.Value;
            }
            else
            {
                this._vm.WeekDay4 = false;
            }
            if (item.WeekDay5.HasValue)
            {
                this._vm.WeekDay5 = item.WeekDay5.Value;
            }
            else
            {
                this._vm.WeekDay5 = false;
            }
            if (item.WeekDay6.HasValue)
            {
                this._vm.WeekDay6 = item.WeekDay6.Value;
            }
            else
            {
                this._vm.WeekDay6 = false;
            }
            this._vm.DisplayStartUp = item.DisplayStartUp;
        }

        public void OkCommand(object o)
        {
            UserCheckItemV2 item = this._vm.Source;
            item.Comment = this._vm.CheckText;
            // Defaults filled in by LoadedCommand are written back as real values. An item that
            // had no end date therefore stores the open-ended default after OK.
            item.StartDate = this._vm.StartDate;
            item.EndDate = this._vm.EndDate;
            item.StartTime = this._vm.StartTime;
            item.EndTime = this._vm.EndTime;
            item.WeekDay0 = this._vm.WeekDay0;
            item.WeekDay1 = this._vm.WeekDay1;
            item.WeekDay2 = this._vm.WeekDay2;
            item.WeekDay3 = this._vm.WeekDay3;
            item.WeekDay4 = this._vm.WeekDay4;
            item.WeekDay5 = this._vm.WeekDay5;
            item.WeekDay6 = this._vm.WeekDay6;
            item.DisplayStartUp = this._vm.DisplayStartUp;
            // IsOk is set before the close event so the caller finds it already set.
            this._vm.IsOk = true;
            RaiseCloseWindowEvent();
        }

        public void CancelCommand(object o)
        {
            _vm.IsOk = false;
            RaiseCloseWindowEvent();
        }
    }
}

using ShutdownTaskChecker.Model;
using ShutdownTaskChecker.Model.CheckList;
using System;
using System.Linq;
using Xunit;

namespace ShutdownTaskChecker.Tests
{
    public class CheckItemListModelTests
    {
        /// <summary>
        /// An item due on every day at every time, changed by set.
        /// </summary>
        internal static UserCheckItemV2 Item(string comment, Action<UserCheckItemV2> set = null)
        {
            var item = new UserCheckItemV2 { Comment = comment };
            // Days 0 to 6 match WeekDay0 to WeekDay6, which IsDueToday indexes by DayOfWeek with
            // Sunday as 0.
            for (int day = 0; day < 7; day++)
            {
                SetWeekDay(item, day, true);
            }
            // The set callback runs after the loop, so it can clear or unset the flag the loop
            // just set.
            set?.Invoke(item);
            return item;
        }

        /// <summary>
        /// The value is nullable so a case can leave a flag unset; IsDueToday needs it to be
        /// exactly true, so null counts as not due, the same as false.
        /// </summary>
        private static void SetWeekDay(UserCheckItem item, int day, bool? value)
        {
            // The property name is built from the index, so GetProperty finds it only for day 0 to
            // 6.
            typeof(UserCheckItem).GetProperty("WeekDay" + day).SetValue(item, value);
        }

        private static CheckItemListModel List(params UserCheckItemV2[] items)
        {
            var list = new CheckItemListModel();
            foreach (var item in items)
            {
                list.CheckItemList.Add(item);
            }
            return list;
        }

        [Fact]
        public void ItemsDueNowFollowDateRangeWeekdayAndTimeSpan()
        {
            DateTime today = DateTime.Today;
            int weekday = (int)today.DayOfWeek;
            // A one-hour span on the other half of the day never holds now.
            DateTime otherHalf = today.AddHours(DateTime.Now.Hour < 12 ? 13 : 1);
            // The expected list shows that the 10:00 on today's StartDate is ignored and that the
            // StartTime and EndTime of "whole day", set days ago, count only by their time of day,
            // 00:00 to 23:59:59.
            var list = List(
                Item("open"),
                Item("today only", i => { i.StartDate = today.AddHours(10); i.EndDate = today; }),
                Item("open end", i => i.StartDate = today.AddDays(-3)),
                Item("starts tomorrow", i => i.StartDate = today.AddDays(1)),
                Item("ended yesterday", i => i.EndDate = today.AddDays(-1)),
                Item("other weekday", i => SetWeekDay(i, weekday, false)),
                Item("weekday unset", i => SetWeekDay(i, weekday, null)),
                Item("whole day", i => { i.StartTime = today.AddDays(-5); i.EndTime = today.AddDays(-4).AddSeconds(-1); }),
                Item("open start time", i => i.EndTime = today.AddDays(1).AddSeconds(-1)),
                Item("other half of the day", i => { i.StartTime = otherHalf; i.EndTime = otherHalf.AddHours(1); }));

            var due = list.CreateToDoChecks();

            // Where keeps the order of CheckItemList, so the due items come back in the order they
            // were added.
            Assert.Equal(new[] { "open", "today only", "open end", "whole day", "open start time" }, due.Select(i => i.Comment));
            Assert.Same(due, list.TodoList);
        }

        [Fact]
        public void TodoListIsReplacedOnlyWhenTheItemsDueChange()
        {
            var list = List(Item("open"), Item("later", i => i.StartDate = DateTime.Today.AddDays(1)));
            var first = list.CreateToDoChecks();
            int raised = 0;
            list.PropertyChanged += (sender, e) => raised++;

            Assert.Same(first, list.CreateToDoChecks());
            Assert.Equal(0, raised);

            // This change is raised on the item, not on the list, so the counter does not see it;
            // it only makes "later" due from today.
            list.CheckItemList[1].StartDate = DateTime.Today;
            var second = list.CreateToDoChecks();

            Assert.NotSame(first, second);
            Assert.Same(second, list.TodoList);
            Assert.Equal(new[] { "open", "later" }, second.Select(i => i.Comment));
            Assert.Equal(1, raised);
        }

        [Fact]
        public void TickFromAnEarlierDayCountsAsUnticked()
        {
            // "ticked yesterday" has LastUpdate before midnight, since it has no StartTime, so it
            // is unticked again. "ticked now" is after midnight and stays ticked. "never ticked"
            // has no LastUpdate, so Checked is set to false.
            var list = List(
                Item("ticked yesterday", i => { i.Checked = true; i.LastUpdate = DateTime.Now.AddDays(-1); }),
                Item("ticked now", i => { i.Checked = true; i.LastUpdate = DateTime.Now; }),
                Item("never ticked"));

            list.CreateToDoChecks();

            Assert.Equal(new[] { "ticked yesterday", "never ticked" }, list.ToDoCheck().Select(i => i.Comment));
            Assert.False(list.CheckItemList[0].Checked);
        }

        [Fact]
        public void StartUpListHoldsFlaggedItemsDueTodayWhateverTheirTime()
        {
            // This span is never now, so the first item is not due now, yet CreateToDoList ignores
            // time and still lists it.
            DateTime otherHalf = DateTime.Today.AddHours(DateTime.Now.Hour < 12 ? 13 : 1);
            var list = List(
                Item("flagged, later today", i => { i.DisplayStartUp = true; i.StartTime = otherHalf; i.EndTime = otherHalf.AddHours(1); }),
                Item("not flagged"),
                Item("flagged, ended", i => { i.DisplayStartUp = true; i.EndDate = DateTime.Today.AddDays(-1); }));

            Assert.Equal(new[] { "flagged, later today" }, list.CreateToDoList().Select(i => i.Comment));
        }

        [Fact]
        public void CloneLeavesTheOriginalUntouched()
        {
            var list = List(Item("first", i => i.StartDate = DateTime.Today), Item("second"));
            list.IsNeedAudit = true;

            // Clone serializes to XML and reads the result back, so the copy shares no items or
            // collection with the original.
            var clone = (CheckItemListModel)list.Clone();
            clone.CheckItemList[0].Comment = "changed";
            clone.CheckItemList.RemoveAt(1);

            Assert.Equal(new[] { "first", "second" }, list.CheckItemList.Select(i => i.Comment));
            // Guid goes through serialization, so a copied item keeps the identity of its source
            // item.
            Assert.Equal(list.CheckItemList[0].Guid, clone.CheckItemList[0].Guid);
            Assert.Equal(DateTime.Today, clone.CheckItemList[0].StartDate);
            Assert.True(clone.IsNeedAudit);
        }
    }
}

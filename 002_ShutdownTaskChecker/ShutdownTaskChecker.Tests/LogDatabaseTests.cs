/*
 * Writes a check to the SQLite log in the same steps the app uses to save one, then reads it back
 * as the log viewer does. The main row and its item rows are linked only by an equal InsertDate.
 */
using ShutdownTaskChecker.Model;
using ShutdownTaskChecker.Model.EntityFramework;
using System;
using System.Linq;
using Xunit;

namespace ShutdownTaskChecker.Tests
{
    public class LogDatabaseTests
    {
        [Fact]
        public void CheckIsLoggedAndReadBackJoinedOnInsertDate()
        {
            var list = new CheckItemListModel { IsNeedAudit = true, ApprovalTodoListDate = DateTime.Now };
            list.CheckItemList.Add(CheckItemListModelTests.Item("ticked", i => { i.Checked = true; i.LastUpdate = DateTime.Now; }));
            list.CheckItemList.Add(CheckItemListModelTests.Item("unticked"));
            list.CreateToDoChecks();
            DateTime checkTime = DateTime.Now;

            // As TodoCheckLogic.ClosedCommand saves a check.
            using (var dbContext = new SQLiteDbContext())
            {
                dbContext.CheckMain.Add(list.GetDbLogCheckMainRow(checkTime));
                dbContext.CheckData.AddRange(list.GetDbLogCheckDatas(checkTime));
                // A second main row one second earlier means the query below must match InsertDate
                // exactly to find the right row.
                dbContext.CheckMain.Add(list.GetDbLogCheckMainRow(checkTime.AddSeconds(-1)));
                dbContext.SaveChanges();
            }

            // As LogViewerLogic.LoadedCommand reads it.
            using (var db = new SQLiteDbContext())
            {
                CheckMainRow main = db.CheckMain.Single(m => m.InsertDate == checkTime);
                // Item rows carry no key to their main row; they are found by an InsertDate equal
                // to the main row's.
                CheckDataRow[] data = (from d in db.CheckData where d.InsertDate.HasValue && d.InsertDate.Value == main.InsertDate select d).ToArray();

                Assert.True(main.IsNeedAudit);
                Assert.Equal(list.ApprovalTodoListDate, main.ApprovalTodoListDate);
                // InsertUser comes from the current Windows identity, so it is never empty.
                Assert.False(string.IsNullOrEmpty(main.InsertUser));
                Assert.Equal(new[] { "ticked", "unticked" }, data.OrderBy(d => d.Name).Select(d => d.Name));
                // "unticked" has no LastUpdate, so CreateToDoChecks set its Checked to false, and
                // false is what is logged.
                Assert.Equal(new bool?[] { true, false }, data.OrderBy(d => d.Name).Select(d => d.IsChecked));
                // The item's Guid is stored as the row ID.
                Assert.Equal(list.TodoList[0].Guid, data.Single(d => d.Name == "ticked").ID);
            }
        }
    }
}

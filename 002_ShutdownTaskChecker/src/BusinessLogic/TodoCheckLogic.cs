using PelveNex.BusinessLogic;
using PelveNex.ViewModel;
using ShutdownTaskChecker.Model;
using ShutdownTaskChecker.Model.CheckList;
using ShutdownTaskChecker.Model.EntityFramework;
using ShutdownTaskChecker.ViewModel;
using System;
using System.Collections.Generic;
using System.Data.Entity;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;

namespace ShutdownTaskChecker.BusinessLogic
{
    class TodoCheckLogic : AbstractBusinessLogic
    {
        /// <summary>
        /// The only view model every command reads and writes; it is set once in the constructor.
        /// </summary>
        private TodoCheckViewModel _vm;
        public override AbstractViewModel ViewModel
        {
            get
            {
                return this._vm;
            }
        }

        public TodoCheckLogic(TodoCheckViewModel vm)
        {
            _vm = vm;
        }
        public override void ExecAfterProcess()
        {
            _vm.ToDoData.CreateToDoChecks();
            var unchecks = _vm.ToDoData.ToDoCheck();
            if (unchecks.Count>0)
            {
                _vm.UnCheckdMessageColor = Brushes.Red;
                _vm.UnCheckdMessage = PelveNex.Util.XmlMessageUtil.GetMessageAsAid(ApplicationResource.TodoCheckLogicNoCheck,unchecks.Count.ToString());
            }
            else
            {
                _vm.UnCheckdMessageColor = Brushes.Green;
                _vm.UnCheckdMessage = PelveNex.Util.XmlMessageUtil.GetMessageAsAid(ApplicationResource.TodoCheckLogicAllChecked);
            }
        }
        /// <summary>
        /// ダミーコマンド
        /// </summary>
        /// <param name="o"></param>
        public void DummyCommand(object o)
        {

        }
        /// <summary>
        /// 画面ロードイベント
        /// </summary>
        /// <param name="o"></param>
        public void LoadedCommand(object o)
        {
            // Uses the same rebuild call that ExecAfterProcess starts with, so the check entries
            // are current when the screen appears.
            _vm.ToDoData.CreateToDoChecks();
        }
        /// <summary>
        /// 監査不要ボタンクリック
        /// </summary>
        /// <param name="o"></param>
        public void NoAuditCommand(object o)
        {
            // The no-audit button differs from OK only in this flag; both stamp the approval time
            // before the window closes.
            _vm.ToDoData.IsNeedAudit = false;
            _vm.ToDoData.ApprovalTodoListDate = DateTime.Now;
            this.RaiseCloseWindowEvent();
        }
        /// <summary>
        /// OKボタンクリック
        /// </summary>
        /// <param name="o"></param>
        public void OkCommand(object o)
        {
            _vm.ToDoData.IsNeedAudit = true;
            _vm.ToDoData.ApprovalTodoListDate = DateTime.Now;
            this.RaiseCloseWindowEvent();
        }

        /// <summary>
        /// 画面クローズイベント
        /// </summary>
        /// <param name="o"></param>
        /// <returns></returns>
        public async Task ClosedCommand(object o)
        {
            // The database write runs on the thread pool so the UI thread is not held up; any
            // exception comes back through the returned task.
            await Task.Run(() =>
            {
                // One timestamp is taken and passed to both row builders, so the main row and its
                // data rows share the same check time.
                var checkTime = DateTime.Now;
                using (var dbContext = new SQLiteDbContext())
                {
                    var mainRow = ApplicationDatas.GetInstance().CheckItems.GetDbLogCheckMainRow(checkTime);
                    dbContext.CheckMain.Add(mainRow);
                    var dataRows = ApplicationDatas.GetInstance().CheckItems.GetDbLogCheckDatas(checkTime);
                    dbContext.CheckData.AddRange(dataRows);
                    // The main row and its data rows are added first and then saved together in
                    // this single SaveChanges call.
                    dbContext.SaveChanges();
                }
            });
        }
        /// <summary>
        /// チェックボックスクリックイベント
        /// </summary>
        /// <param name="o"></param>
        public void CheckedChangeCommand(object o)
        {
            // Needs a non-null SelectedItem when the checkbox event fires, or this line throws.
            _vm.SelectedItem.LastUpdate = DateTime.Now;
        }
        /// <summary>
        /// データグリッドに行ナンバを追加するイベント用
        /// </summary>
        /// <param name="o"></param>
        public void LoadingRowCommand(object o)
        {
            // The cast assumes the argument is DataGridRowEventArgs; any other type throws
            // InvalidCastException.
            var args = (DataGridRowEventArgs)o;
            // GetIndex is zero-based, so the first row gets the header "1".
            args.Row.Header = (args.Row.GetIndex() + 1).ToString();
        }
    }
}

/*
 * Builds the audit log shown in a grid. LoadedCommand reads every CheckMain row on a worker
 * thread, gathers the CheckData rows that share its InsertDate, and folds them into one
 * AuditLogModel with a pass/fail flag and a multi-line text. Back on the awaiting context, the
 * list is reversed and assigned to the view model, so rows appear in the reverse of the database's
 * order. LoadingRowCommand numbers the rows and CloseCommand closes the window.
 */
using System;
using System.Text;
using System.Windows.Controls;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Data.Entity;
using System.Threading.Tasks;
using PelveNex.BusinessLogic;
using PelveNex.ViewModel;
using ShutdownTaskChecker.ViewModel;
using ShutdownTaskChecker.Model;
using ShutdownTaskChecker.Util;
using ShutdownTaskChecker.Model.EntityFramework;
using PelveNex.View.Trigger.Dialog;
using PelveNex.Util;
using ShutdownTaskChecker.View;

namespace ShutdownTaskChecker.BusinessLogic
{
    class LogViewerLogic : AbstractBusinessLogic
    {
        /// <summary>
        /// Separates the per-item lines of one entry. No separator follows the last line.
        /// </summary>
        private const String NEW_LINE = "\r\n";
        private LogViewerViewModel _vm;
        
        public override AbstractViewModel ViewModel
        {
            get
            {
                return this._vm;
            }
        }

        public LogViewerLogic(LogViewerViewModel vm)
        {
            this._vm = vm;
        }

        public async Task LoadedCommand(object o)
        {
            // The list is filled only inside Task.Run and is read only after the await completes,
            // so the two threads never touch it at the same time.
            List<AuditLogModel> list = new List<AuditLogModel>();
            await Task.Run(() =>
            {
                using (SQLiteDbContext db = new SQLiteDbContext())
                {
                    foreach (CheckMainRow main in db.CheckMain)
                    {
                        // Starts as passed, and any item that is not checked turns it false. A
                        // main row with no matching data rows therefore stays passed.
                        bool tmpAuditResult = true;
                        StringBuilder sb = new StringBuilder();//出力結果
                        // Data rows attach to a main row only on exact InsertDate equality. Rows
                        // with a null InsertDate never attach to any entry.
                        CheckDataRow[] data_r = (from d in db.CheckData where d.InsertDate.HasValue && d.InsertDate.Value == main.InsertDate select d).ToArray();
                        for (int i = 0; i < data_r.Length; i++)
                        {
                            CheckDataRow data = data_r[i];
                            // Both unchecked and null count as a failure. For example, items true,
                            // null, true give a failed audit.
                            if (!data.IsChecked.HasValue || (data.IsChecked.HasValue && data.IsChecked == false))
                            {
                                tmpAuditResult = false;
                            }
                            // A null IsChecked leaves the result empty, so its line shows neither
                            // result text.
                            string result = string.Empty;
                            if (data.IsChecked.HasValue && data.IsChecked.Value)
                            {
                                result = XmlMessageUtil.GetMessageAsAid(ApplicationResource.OneCheckResult1);
                            }
                            if (data.IsChecked.HasValue && !data.IsChecked.Value)
                            {
                                result = XmlMessageUtil.GetMessageAsAid(ApplicationResource.OneCheckResult2);
                            }
                            // Each line is the LogFormat message filled with the item name, its
                            // last update and the result text.
                            sb.Append(XmlMessageUtil.GetMessageAsAid(ApplicationResource.LogFormat, data.Name, data.LastUpdate.ToString(), result));
                            if (i < data_r.Length - 1)
                            {
                                sb.Append(NEW_LINE);
                            }
                        }
                        AuditLogModel m = new AuditLogModel()
                        {
                            InsertDate = main.InsertDate,
                            IsAudit = main.IsNeedAudit,
                            AuditResult = tmpAuditResult,
                            CheckResult = sb.ToString(),
                        };
                        list.Add(m);
                    }
                }
            });
            // Reverse works in place before the list is handed to the view model.
            list.Reverse();
            this._vm.AuditLogs = list;
        }

        public void LoadingRowCommand(object o)
        {
            DataGridRowEventArgs e = (DataGridRowEventArgs)o;
            e.Row.Header = (e.Row.GetIndex() + 1).ToString();
        }

        public void CloseCommand(object o)
        {
            RaiseCloseWindowEvent();
        }
    }
}

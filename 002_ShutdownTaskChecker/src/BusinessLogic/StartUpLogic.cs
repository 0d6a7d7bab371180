/*
 * Drives the main window. On startup it loads the check list from disk, removes database rows
 * older than 180 days, asks for a language on first run, starts a one-second timer that updates
 * the icon, and opens the startup to-do list. It also hooks session ending: in audit mode with
 * unchecked items it blocks shutdown with a reason and opens the check window. IsWindowOpened is
 * set while a modal child window is shown and pauses the timer's work. IsShutdownBlock records
 * whether a block reason is registered, so session ending, Closing and Closed know whether to
 * cancel the close or release the block.
 */
using PelveNex.BusinessLogic;
using PelveNex.Model;
using PelveNex.Util;
using PelveNex.View.Trigger.Dialog;
using PelveNex.ViewModel;
using ShutdownTaskChecker.Model;
using ShutdownTaskChecker.Model.CheckList;
using ShutdownTaskChecker.Model.EntityFramework;
using ShutdownTaskChecker.Util;
using ShutdownTaskChecker.View;
using ShutdownTaskChecker.ViewModel;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data.Entity;
using System.Data.SQLite;
using System.Diagnostics;
using System.IO;
using System.Text;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Interop;
using System.Windows.Threading;

namespace ShutdownTaskChecker.BusinessLogic
{
    class StartUpLogic : AbstractBusinessLogicW8
    {
        #region Private Const

        /// <summary>
        /// Shutdown level handed to SetProcessShutdownParameters during initialization.
        /// </summary>
        private const int APP_FIRST_SHUTDOWN = 0x04ff;
        private const int SHUTDOWN_NORETRY = 1;
        private const int DWL_MSGRESULT = 0;
        private const String EVENTLOG_LOG = "Application"; //イベントログイベント名
        private const String EVENTLOG_APP = "ShutdownToDoChecker"; //イベントログアプリ可視化用
        private const String TODOCHECKER_KICK = "ShutdownTodoChecker";
        private const string ICON_NORMAL = "/Icon/AppIcon_Other.ico";
        private const string ICON_OK = "/Icon/AppIcon.ico";
        private const string ICON_NG = "/Icon/AppIcon_NG.ico";

        #endregion

        #region Variable

        /// <summary>
        /// Created and started in ContentRenderdCommand.
        /// </summary>
        private DispatcherTimer _timer = null;//CheackListチェック用
        private StartUpViewModel _vm;
        public override AbstractViewModel ViewModel
        {
            get
            {
                return this._vm;
            }
        }

        public StartUpLogic(StartUpViewModel vm)
        {
            this._vm = vm;
        }
        #endregion

        #region funcitons

        /// <summary>
        /// Rebuilds the to-do checks on each session-ending notice. In audit mode with pending
        /// items, it cancels the session end, registers a block reason with the pending count, and
        /// opens the check window if only the main window is open. Otherwise it releases any block
        /// registered earlier, so a later notice with nothing pending lets shutdown go ahead.
        /// </summary>
        private void SystemEvents_SessionEnding(object sender, SessionEndingCancelEventArgs e)
        {
            //１度ToDoチェック情報の更新を行う
            CheckItemListModel chkModel = ApplicationDatas.GetInstance().CheckItems;
            chkModel.CreateToDoChecks();
            List<UserCheckItem> items = chkModel.ToDoCheck();//シャットダウン時の対象になるCheckItemリストを取得
            if (chkModel.IsNeedAudit && items.Count > 0)//監査モードの場合は、シャットダウンをブロックする
            {
                this._vm.IsShutdownBlock = true;
                e.Cancel = true;
                String reason = XmlMessageUtil.GetMessageAsAid(ApplicationResource.StartUpLogicNoCheck, items.Count.ToString());
                // The reason text carries the pending count, so three unchecked items produce the
                // message filled with "3".
                NativeMethods.ShutdownBlockReasonCreate(this._vm.WindowHandle, reason);
                //既に画面が開いていない場合は、TODOチェック画面を開く
                if (System.Windows.Application.Current.Windows.Count == 1)
                {
                    // A window count of one means only this window is open. The flag keeps the
                    // timer idle while the modal check window is shown.
                    this._vm.IsWindowOpened = true;
                    this._vm.CommandExecuteCheck();
                    // Shown modally, so the flag is cleared only after the user closes it.
                    this.RaiseShowWindowEvent(typeof(TodoCheck), typeof(TodoCheckW8), null, true);
                    this._vm.IsWindowOpened = false;
                    this._vm.CommandExecuteCheck();
                }
            }
            else
            {
                if (this._vm.IsShutdownBlock)
                {
                    // The flag is cleared only when Windows reports success. After a failure it
                    // stays set and a later call tries again.
                    if (NativeMethods.ShutdownBlockReasonDestroy(this._vm.WindowHandle))
                    {
                        this._vm.IsShutdownBlock = false;
                    }
                }
            }
        }

        /// <summary>
        /// Fires every second on the UI thread but does nothing while a child window is open.
        /// </summary>
        private void TimerEvent(object o, EventArgs e)
        {
            //画面が開いている場合はスルー
            if (this._vm.IsWindowOpened)
            {
                return;
            }
            //With Secondsで1秒間隔でタイマーイベントが来る
            //TodoCheck用のステータスをチェックする処理が入ります
            ToDoCheckAndIconUpdate();
        }

        private void ToDoCheckAndIconUpdate()
        {
            // Recomputes the to-do list on each tick. In audit mode the icon is OK when nothing is
            // pending and NG otherwise. Outside audit mode it is the normal icon.
            CheckItemListModel chkModel = ApplicationDatas.GetInstance().CheckItems;
            chkModel.TodoList = chkModel.CreateToDoChecks();
            List<UserCheckItem> items = chkModel.ToDoCheck();
            if (chkModel.IsNeedAudit)//監査モードの場合は、チェック状態によりアイコンを変更する
            {
                if (items.Count == 0)//監査モード時に、TODOが0件の時のみアイコンを変更する
                {
                    // IconSource is assigned only when it differs, so a tick that changes nothing
                    // leaves it untouched.
                    if (!this._vm.IconSource.Equals(ICON_OK))
                    {
                        this._vm.IconSource = ICON_OK;
                    }
                }
                else
                {
                    if (!this._vm.IconSource.Equals(ICON_NG))
                    {
                        this._vm.IconSource = ICON_NG;
                    }
                }
            }
            else//監査モードでない場合は、デフォルトアイコン
            {
                if (!this._vm.IconSource.Equals(ICON_NORMAL))
                {
                    this._vm.IconSource = ICON_NORMAL;
                }
            }
        }
        #endregion

        #region Event

        public void HelpCommand(object o)
        {
            // Any failure to launch the help page is swallowed, so the app keeps running without a
            // message.
            try
            {
                Process.Start("http://www.vendor-site.example/help/help-ShutdownChecker.html");
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// Subscribes to session ending, registers the shutdown level, loads the check list, then
        /// removes expired log rows in one transaction.
        /// </summary>
        public async Task InitializeCommand(object o)
        {
            //設定データ読み込み(設定ファイルの読み込みは、直前に終わらせる)
            ApplicationDatas dat = ApplicationDatas.GetInstance();

            //シャットダウン時のチェック機能
            System.Windows.Application.Current.SessionEnding += SystemEvents_SessionEnding;

            // Windows notifies processes with higher shutdown levels earlier.
            NativeMethods.SetProcessShutdownParameters(APP_FIRST_SHUTDOWN, 0);

            // The file is read off the UI thread. A missing directory, a missing file or a failed
            // load all leave an empty CheckItemListModel, so CheckItems is set on every path.
            await Task.Run(async () =>
            {
                //ファイルの読み込みを行う
                string checkDataPath = ApplicationDatas.GetCheckDataPath();
                //ファイルが存在する場合は、読み込みを行う（読み込みに失敗した場合は、空のデータを代入）
                //ファイルが存在しない場合は、空のデータを代入する
                if (Directory.Exists(Path.GetDirectoryName(checkDataPath)) && File.Exists(checkDataPath))
                {
                    try
                    {
                        dat.CheckItems = await XmlSerializerUtil.Load<CheckItemListModel>(checkDataPath);
                    }
                    catch (Exception)//ファイルが存在するが、アクセス制限などにより開けない場合は、空のデータで初期化する
                    {
                        dat.CheckItems = new CheckItemListModel();
                    }
                }
                else
                {
                    dat.CheckItems = new CheckItemListModel();
                }
            });

            //180日を超えたデータについては、削除する
            DateTime today = DateTime.Today;
            // Rows whose InsertDate is strictly earlier than today minus 180 days are removed.
            DateTime limit = today.AddDays(-180);

            using (SQLiteDbContext db = new SQLiteDbContext())
            {
                // Passing true forces the database initializer to run even if it has already run
                // in this context.
                db.Database.Initialize(true);
                using (DbContextTransaction tra = db.Database.BeginTransaction(System.Data.IsolationLevel.ReadCommitted))
                {
                    DbSet<CheckDataRow> data = db.CheckData;
                    foreach (var c in data)
                    {
                        if (c.InsertDate.HasValue && c.InsertDate.Value < limit)
                        {
                            StringBuilder sql = new StringBuilder();
                            // Deletes the row by ID together with a same-calendar-day match on
                            // InsertDate.
                            sql.Append("DELETE FROM CheckData Where Date(InsertDate) = Date(@InsertDate) AND ");
                            sql.Append("ID = @ID;");
                            await db.Database.ExecuteSqlCommandAsync(sql.ToString(),
                                new SQLiteParameter("@InsertDate", c.InsertDate.Value.ToString("yyyy-MM-dd hh:mm:ss")),
                                new SQLiteParameter("@ID", c.ID));
                        }
                    }

                    DbSet<CheckMainRow> main = db.CheckMain;
                    foreach (var c in main)
                    {
                        if (c.InsertDate < limit)
                        {
                            StringBuilder sql = new StringBuilder();
                            // Removes every CheckMain row on the same calendar day as an expired
                            // row.
                            sql.Append("DELETE FROM CheckMain Where date(InsertDate) = date(@InsertDate);");
                            await db.Database.ExecuteSqlCommandAsync(sql.ToString(),
                                new SQLiteParameter("@InsertDate", c.InsertDate.ToString("yyyy-MM-dd")));
                        }
                    }
                    //Commit
                    tra.Commit();
                }

            }
        }

        /// <summary>
        /// Captures the window handle that the shutdown-block calls need. A null LanguageFile marks
        /// a first start.
        /// </summary>
        public async Task LoadedCommand(object o)
        {
            Window wind = this._vm.WindowInstance;
            this._vm.WindowHandle = new WindowInteropHelper(wind).Handle;
            ApplicationDatas dat = ApplicationDatas.GetInstance();
            String filePath = ApplicationDatas.GetSettingDataPath();

            //言語ファイルの存在チェック
            if (null == dat.CommonDatas.LanguageFile)//未設定だったら初回起動
            {
                // On first start the language dialog is shown modally. The choice is then saved to
                // the settings file, a restart message is shown, and the app exits.
                LanguageSelectViewModel vm = (LanguageSelectViewModel)this.RaiseShowWindowEvent(typeof(LanguageSelect), typeof(LanguageSelectW8), null, true);
                dat.CommonDatas.LanguageFile = vm.SelectLanguage.Label;
                await XmlSerializerUtil.Save(dat.CommonDatas, filePath);
                this.RaiseShowDialogEvent(new MessageOkDialog(DialogUtil.MessageKind.Confirm, XmlMessageUtil.GetMessageAsAid(ApplicationResource.StartUpLogicLocalizeRestart)));
                Application.Current.Shutdown();
            }
        }

        /// <summary>
        /// Runs the registry check unless the user has turned it off, then starts the timer and
        /// shows the startup to-do list when it has entries.
        /// </summary>
        public async Task ContentRenderdCommand(object o)
        {
            ApplicationDatas dat = ApplicationDatas.GetInstance();

            //レジストチェック機能
            if (!dat.CommonDatas.IsNotExecuteRegistryCheck && RegistryCheck.CheckNgRegistry())//レジストのチェックを行わない設定がされている場合は、スルー
            {
                //「レジストチェックで異常ありました。アプリが動作しない可能性があります、回避方法はURLを見てください」
                bool ret = this.RaiseShowDialogEvent(new MessageYesNoDialog(DialogUtil.MessageKind.Confirm, XmlMessageUtil.GetMessageAsAid(ApplicationResource.StartUpLogicRegistryCheckNg)));
                // Answering no turns the check off and saves the setting, so later starts skip it.
                if (!ret)
                {
                    dat.CommonDatas.IsNotExecuteRegistryCheck = true;
                    //設定ファイルパス
                    String path = ApplicationDatas.GetSettingDataPath();
                    await XmlSerializerUtil.Save(dat.CommonDatas, path);
                }
            }

            //タイマー起動(CheckListの定期処理用)
            this._timer = new DispatcherTimer();
            // One-second interval between TimerEvent ticks.
            this._timer.Interval = new TimeSpan(0, 0, 1);
            this._timer.Tick += TimerEvent;
            this._timer.Start();

            //スタートアップチェック機能
            if (ApplicationDatas.GetInstance().CheckItems.CreateToDoList().Count > 0)//スタートアップで表示する項目がある
            {
                //等価なウインドウが表示されていた場合の動き方が、ComboBoxみたいな動きになるか、BackWindow表示になるか不安定なので、チェック系はウインドウ生成処理内で監視する方が良い。
                this._vm.IsWindowOpened = true;
                // The timer is kept idle while the modal to-do list is shown.
                this._vm.CommandExecuteCheck();
                this.RaiseShowWindowEvent(typeof(TodoList), typeof(TodoListW8), null, true);
                this._vm.IsWindowOpened = false;
            }
        }

        public void TodoCheckCommand(object o)
        {
            this._vm.IsWindowOpened = true;
            this._vm.CommandExecuteCheck();
            this.RaiseShowWindowEvent(typeof(TodoCheck), typeof(TodoCheckW8), null, true);
            this._vm.IsWindowOpened = false;
        }

        /// <summary>
        /// While a shutdown block is registered, closing is cancelled, unless EndCommand has set
        /// IsForcedTermination.
        /// </summary>
        public void ClosingCommand(object o)
        {
            if (!this._vm.IsForcedTermination && this._vm.IsShutdownBlock)
            {
                // The closing event passes CancelEventArgs as the parameter, and setting Cancel
                // keeps the window open.
                CancelEventArgs e = (CancelEventArgs)o;
                e.Cancel = true;
            }
        }

        /// <summary>
        /// Releases the shutdown block when the window has closed, clearing the flag only when the
        /// release succeeds.
        /// </summary>
        public void ClosedCommand(object o)
        {
            //シャットダウンのブロックを解除する
            if (this._vm.IsShutdownBlock)
            {
                if (NativeMethods.ShutdownBlockReasonDestroy(this._vm.WindowHandle))
                {
                    this._vm.IsShutdownBlock = false;
                }
            }
        }

        public void CreateItemListCommand(object o)
        {
            this._vm.IsWindowOpened = true;
            this._vm.CommandExecuteCheck();
            this.RaiseShowWindowEvent(typeof(CreateItemList), typeof(CreateItemListW8), null, true);
            this._vm.IsWindowOpened = false;
        }

        public void LogViewerCommand(object o)
        {
            this._vm.IsWindowOpened = true;
            this._vm.CommandExecuteCheck();
            this.RaiseShowWindowEvent(typeof(LogViewer), typeof(LogViewerW8), null, true);
            this._vm.IsWindowOpened = false;
        }

        /// <summary>
        /// Opens the language dialog preselected with the current language. On OK it saves the new
        /// choice, shows a restart message and exits; on cancel it only clears IsWindowOpened.
        /// </summary>
        public async Task LocalizeCommand(object o)
        {
            ApplicationDatas dat = ApplicationDatas.GetInstance();
            this._vm.IsWindowOpened = true;
            this._vm.CommandExecuteCheck();
            LanguageFileModel model = null;
            foreach (LanguageFileModel mo in XmlMessageUtil.GetLanguages().Values)
            {
                // Matching is by Label. The last match wins, and with no match null is passed as
                // the dialog's parameter.
                if (mo.Label.Equals(dat.CommonDatas.LanguageFile))
                {
                    model = mo;
                }
            }
            LanguageSelectViewModel vm = (LanguageSelectViewModel)this.RaiseShowWindowEvent(typeof(LanguageSelect), typeof(LanguageSelectW8), model, true);
            if (vm.Result)
            {
                //設定ファイルパス
                String setPath = ApplicationDatas.GetSettingDataPath();
                dat.CommonDatas.LanguageFile = vm.SelectLanguage.Label;
                await XmlSerializerUtil.Save(dat.CommonDatas, setPath);
                this.RaiseShowDialogEvent(new MessageOkDialog(DialogUtil.MessageKind.Confirm, XmlMessageUtil.GetMessageAsAid(ApplicationResource.StartUpLogicLocalizeRestart)));
                Application.Current.Shutdown();
            }
            this._vm.IsWindowOpened = false;
        }

        public void AboutCommand(object o)
        {
            this._vm.IsWindowOpened = true;
            this._vm.CommandExecuteCheck();
            this.RaiseShowWindowEvent(typeof(About), typeof(AboutW8), null, true);
            this._vm.IsWindowOpened = false;
        }

        public void EndCommand(object o)
        {
            // The flag is set before closing so ClosingCommand lets the close proceed even while
            // shutdown is blocked.
            this._vm.IsForcedTermination = true;
            this.RaiseCloseWindowEvent();
        }
        #endregion
    }
}

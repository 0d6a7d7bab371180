/*
 * Backs the to-do list window. On load it fills the view model's CheckCollection from the shared
 * application data. It numbers grid rows starting at 1 and closes the window on request.
 */
using System.Collections.ObjectModel;
using System.Windows.Controls;
using PelveNex.BusinessLogic;
using PelveNex.ViewModel;
using ShutdownTaskChecker.Model;
using ShutdownTaskChecker.Model.CheckList;
using ShutdownTaskChecker.ViewModel;

namespace ShutdownTaskChecker.BusinessLogic
{
    class TodoListLogic : AbstractBusinessLogic
    {
        private TodoListViewModel _vm;
        public override AbstractViewModel ViewModel
        {
            get
            {
                return _vm;
            }
        }
        public TodoListLogic(TodoListViewModel vm)
        {
            _vm = vm;
        }
        /// <summary>
        /// ダミーコマンド（必須動作のボタンにアサイン）
        /// </summary>
        /// <param name="o"></param>

        public void DummyCommand(object o)
        {

        }
        /// <summary>
        /// ロードイベント
        /// </summary>
        /// <param name="o"></param>
        public void LoadedCommand(object o)
        {
            // Replaces the whole collection with what CreateToDoList returns, rather than adding
            // to the existing one.
            _vm.CheckCollection = ApplicationDatas.GetInstance().CheckItems.CreateToDoList();
        }
        /// <summary>
        /// 画面を閉じるコマンド
        /// </summary>
        /// <param name="o"></param>
        public void CloseCommand(object o)
        {
            // Only raises the close event; nothing is saved here.
            this.RaiseCloseWindowEvent();
        }

        /// <summary>
        /// データグリッドに行ナンバを追加するイベント用
        /// </summary>
        /// <param name="o"></param>
        public void LoadingRowCommand(object o)
        {
            // Throws InvalidCastException if the argument is not DataGridRowEventArgs.
            var args = (DataGridRowEventArgs)o;
            // The zero-based row index plus one gives headers 1, 2, 3, and so on.
            args.Row.Header = (args.Row.GetIndex() + 1).ToString();
        }
    }

}

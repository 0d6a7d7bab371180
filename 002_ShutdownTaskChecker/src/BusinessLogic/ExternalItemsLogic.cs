/*
 * Backs a dialog where the user picks check items from a grid to import. ImportCommand copies the
 * grid's current selection into the view model, sets Result to true and closes. CancelCommand sets
 * Result to false and closes, so the caller reads Result, and SelectedItems on success, after the
 * window is gone. LoadingRowCommand numbers the grid rows for display.
 */
using System.Windows.Controls;
using System.Collections;
using System.Collections.Generic;
using PelveNex.BusinessLogic;
using PelveNex.ViewModel;
using ShutdownTaskChecker.ViewModel;
using ShutdownTaskChecker.Model.CheckList;
using ShutdownTaskChecker.View;
using System.Windows;

namespace ShutdownTaskChecker.BusinessLogic
{
    class ExternalItemsLogic : AbstractBusinessLogic
    {
        private ExternalItemsViewModel _vm;
        
        public override AbstractViewModel ViewModel
        {
            get
            {
                return this._vm;
            }
        }

        public ExternalItemsLogic(ExternalItemsViewModel vm)
        {
            this._vm = vm;
        }

        public void DummyCommand(object o)
        {
        }

        public void ImportCommand(object o)
        {
            List<UserCheckItem> selected = new List<UserCheckItem>();
            IList items = _vm.RaiseObtainingGridEvent().SelectedItems;
            // Each selected object is cast to UserCheckItem as it is copied into a new list, so
            // later changes to the grid's selection do not alter SelectedItems.
            foreach (UserCheckItem item in items)
            {
                selected.Add(item);
            }
            _vm.SelectedItems = selected;
            _vm.Result = true;
            RaiseCloseWindowEvent();
        }
        public void CancelCommand(object o)
        {
            _vm.Result = false;
            RaiseCloseWindowEvent();
        }
        public void LoadingRowCommand(object o)
        {
            DataGridRowEventArgs e = (DataGridRowEventArgs)o;
            // GetIndex is zero-based, so the first row's header reads "1".
            e.Row.Header = (e.Row.GetIndex() + 1).ToString();
        }
    }
}

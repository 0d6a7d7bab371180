/*
 * Hosts a cancellable long-running job behind a progress window. LoadedCommand creates the
 * CancellationTokenSource. ContentRenderdCommand then runs _vm.WorkProcess with its token and a
 * fresh ProgressBarModel, relays that model's EnabledCancelButton and Comment changes to the view
 * model, stores the returned result and closes. CancelCommand signals the token, so it and
 * ContentRenderdCommand both need LoadedCommand to have run first.
 */
using System;
using System.Windows.Controls;
using System.Threading;
using System.Threading.Tasks;
using PelveNex.BusinessLogic;
using PelveNex.ViewModel;
using ShutdownTaskChecker.ViewModel;
using ShutdownTaskChecker.Model;
using System.ComponentModel;

namespace ShutdownTaskChecker.BusinessLogic
{
    class ProgressBarWindowLogic : AbstractBusinessLogic
    {
        private ProgressBarWindowViewModel _vm;
        
        public override AbstractViewModel ViewModel
        {
            get
            {
                return this._vm;
            }
        }

        public ProgressBarWindowLogic(ProgressBarWindowViewModel vm)
        {
            this._vm = vm;
        }

        public void LoadedCommand(object o)
        {
            this._vm.TokenSource = new CancellationTokenSource();//Cancelの設定
        }
        public async Task ContentRenderdCommand(object o)
        {
            ProgressBarModel model = new ProgressBarModel();
            // Property names are matched as strings. Changes to any other property of the model
            // are ignored.
            model.PropertyChanged += delegate (object sender, PropertyChangedEventArgs e)
              {
                  ProgressBarModel _m = (ProgressBarModel)sender;
                  if (e.PropertyName.Equals("EnabledCancelButton"))
                  {
                      this._vm.CancelButton = _m.EnabledCancelButton;
                  }
                  if (e.PropertyName.Equals("Comment"))
                  {
                      this._vm.Comment = _m.Comment;
                  }
              };

            // Cancelling only requests a stop. The window closes when WorkProcess returns, whether
            // it finished or gave up.
            this._vm.Result = await _vm.WorkProcess(_vm.TokenSource.Token, model);
            RaiseCloseWindowEvent();
        }

        public void CancelCommand(object o)
        {
            this._vm.TokenSource.Cancel();
        }
    }
}

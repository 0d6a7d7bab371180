/*
 * Business logic for the banner view that only stores its view model and exposes it to the
 * framework through the ViewModel property.
 */
using PelveNex.BusinessLogic;
using PelveNex.Util;
using PelveNex.ViewModel;
using ShutdownTaskChecker.Model.CheckList;
using ShutdownTaskChecker.Model.EntityFramework;
using ShutdownTaskChecker.Model.Google;
using ShutdownTaskChecker.Model.OneDrive;
using ShutdownTaskChecker.ViewModel;
using System.Security.Principal;
using System.Timers;
using System.Windows;
using System.Windows.Interop;

namespace ShutdownTaskChecker.BusinessLogic
{
    /// <summary>
    /// バナーのロジッククラスです
    /// </summary>
    class BannerLogic : AbstractBusinessLogic
    {

        /// <summary>
        /// Set once by the constructor; returned as is by ViewModel.
        /// </summary>
        private BannerViewModel _vm;


        public override AbstractViewModel ViewModel
        {
            get { return this._vm; }
        }


        /// <summary>
        /// .ctor
        /// </summary>
        public BannerLogic(BannerViewModel vm)
        {
            this._vm = vm;
        }

    }
}

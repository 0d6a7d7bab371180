/*
 * Gives the banner a view model whose business logic is a BannerLogic made on the first read of
 * BusinessLogic and kept for every later read.
 */
using PelveNex.BusinessLogic;
using PelveNex.ViewModel;
using ShutdownTaskChecker.BusinessLogic;

namespace ShutdownTaskChecker.ViewModel
{
    /// <summary>
    /// ViewModel class for banner.
    /// </summary>
    internal class BannerViewModel : AbstractViewModel
    {
        #region LogicClass for BannerViewModel

        private AbstractBusinessLogic _logic;

        /// <summary>
        /// Logic Class.
        /// </summary>
        public override AbstractBusinessLogic BusinessLogic
        {
            get
            {
                // The pattern "is object" matches any non-null reference, so this branch runs only
                // while _logic is still null.
                if (!(this._logic is object))
                {
                    this._logic = new BannerLogic(this);
                }
                return this._logic;
            }
        }

        #endregion
    }
}

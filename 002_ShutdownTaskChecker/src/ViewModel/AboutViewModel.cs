using System.ComponentModel;
using System.Windows;
using System.Windows.Input;
using PelveNex.BusinessLogic;
using PelveNex.ViewModel;
using ShutdownTaskChecker.BusinessLogic;
using ShutdownTaskChecker.Model.License;

namespace ShutdownTaskChecker.ViewModel
{
    /// <summary>
    /// ViewModel class for about window.
    /// </summary>
    public class AboutViewModel : AbstractViewModel
    {
        #region Constructor

        /// <summary>
        /// Default Constructor.
        /// </summary>
        public AboutViewModel()
        {
            this.Components = new SoftwareLicenseCollection();
            this.Loaded = new GenericCommand(this);
            this.VersionViewLicense = new GenericCommand(this);
            this.GoJalvazaWeb = new GenericCommand(this);
            this.Close = new GenericCommand(this);
        }
        #endregion

        #region LogicClass for AboutViewModel

        private AbstractBusinessLogic _logic;

        /// <summary>
        /// Logic Class.
        /// </summary>
        public override AbstractBusinessLogic BusinessLogic
        {
            get
            {
                if (!(this._logic is object))
                {
                    this._logic = new AboutLogic(this);
                }
                return this._logic;
            }
        }

        #endregion

        #region Properties

        /// <summary>
        /// Property for ProductName.
        /// </summary>
        public static readonly DependencyProperty ProductNameProperty =
            DependencyProperty.Register(
                nameof(ProductName),
                typeof(string),
                typeof(AboutViewModel),
                new FrameworkPropertyMetadata());

        /// <summary>
        /// ProductName.
        /// </summary>
        public string ProductName
        {
            get { return (string)this.GetValue(ProductNameProperty); }
            set
            {
                this.SetValue(ProductNameProperty, value);
                this.CallRaiseEvent(new PropertyChangedEventArgs(nameof(this.ProductName)));
            }
        }

        /// <summary>
        /// Property for ProductVersion.
        /// </summary>
        public static readonly DependencyProperty ProductVersionProperty =
            DependencyProperty.Register(
                nameof(ProductVersion),
                typeof(string),
                typeof(AboutViewModel),
                new FrameworkPropertyMetadata());

        /// <summary>
        /// ProductVersion.
        /// </summary>
        public string ProductVersion
        {
            get { return (string)this.GetValue(ProductVersionProperty); }
            set
            {
                this.SetValue(ProductVersionProperty, value);
                this.CallRaiseEvent(new PropertyChangedEventArgs(nameof(this.ProductVersion)));
            }
        }

        /// <summary>
        /// Property for ProductCopyRight.
        /// </summary>
        public static readonly DependencyProperty ProductCopyRightProperty =
            DependencyProperty.Register(
                nameof(ProductCopyRight),
                typeof(string),
                typeof(AboutViewModel),
                new FrameworkPropertyMetadata());

        /// <summary>
        /// ProductCopyRight.
        /// </summary>
        public string ProductCopyRight
        {
            get { return (string)this.GetValue(ProductCopyRightProperty); }
            set
            {
                this.SetValue(ProductCopyRightProperty, value);
                this.CallRaiseEvent(new PropertyChangedEventArgs(nameof(this.ProductCopyRight)));
            }
        }

        /// <summary>
        /// Property for ProductLicense.
        /// </summary>
        public static readonly DependencyProperty ProductLicenseProperty =
            DependencyProperty.Register(
                nameof(ProductLicense),
                typeof(string),
                typeof(AboutViewModel),
                new FrameworkPropertyMetadata());

        /// <summary>
        /// ProductLicense.
        /// </summary>
        public string ProductLicense
        {
            get { return (string)this.GetValue(ProductLicenseProperty); }
            set
            {
                this.SetValue(ProductLicenseProperty, value);
                this.CallRaiseEvent(new PropertyChangedEventArgs(nameof(this.ProductLicense)));
            }
        }

        /// <summary>
        /// Licences of the components, refilled in place by the logic.
        /// </summary>
        public SoftwareLicenseCollection Components { get; }

        #endregion

        #region Command

        /// <summary>
        /// Gets or sets Loaded Command.
        /// </summary>
        public ICommand Loaded { get; set; }

        /// <summary>
        /// Gets or sets the command when a licence link is clicked.
        /// </summary>
        public ICommand VersionViewLicense { get; set; }

        /// <summary>
        /// Gets or sets the command when the web site link is clicked.
        /// </summary>
        public ICommand GoJalvazaWeb { get; set; }

        /// <summary>
        /// Gets or sets Close Command.
        /// </summary>
        public ICommand Close { get; set; }

        #endregion
    }
}

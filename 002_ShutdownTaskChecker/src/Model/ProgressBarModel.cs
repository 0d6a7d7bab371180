using System.ComponentModel;

namespace ShutdownTaskChecker.Model
{
    /// <summary>
    /// What a job in the progress window shows: its step and whether it may be cancelled now.
    /// </summary>
    public class ProgressBarModel : INotifyPropertyChanged
    {
        private string _comment;
        private bool _enabledCancelButton = true;

        public event PropertyChangedEventHandler PropertyChanged;

        public string Comment
        {
            get { return this._comment; }
            set
            {
                this._comment = value;
                this.PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(nameof(this.Comment)));
            }
        }

        public bool EnabledCancelButton
        {
            get { return this._enabledCancelButton; }
            set
            {
                this._enabledCancelButton = value;
                this.PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(nameof(this.EnabledCancelButton)));
            }
        }
    }
}

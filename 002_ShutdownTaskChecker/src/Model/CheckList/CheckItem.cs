using System;
using System.ComponentModel;

namespace ShutdownTaskChecker.Model.CheckList
{
    /// <summary>
    /// Base of the check items: a comment, a tick and the line written to the log; every change is
    /// told through PropertyChanged.
    /// </summary>
    [Serializable]
    public abstract class CheckItem : INotifyPropertyChanged
    {
        [field: NonSerialized]
        public event PropertyChangedEventHandler PropertyChanged;

        public abstract string Comment { get; set; }

        public abstract bool? Checked { get; set; }

        public abstract string GetLogString();

        protected void RaisePropertyChanged(string propertyName)
        {
            this.PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }
    }
}

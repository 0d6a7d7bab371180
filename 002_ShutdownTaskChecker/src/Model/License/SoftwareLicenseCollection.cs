/*
 * Observable list of licence entries, shown as the About window's components.
 */
using System.Collections.ObjectModel;

namespace ShutdownTaskChecker.Model.License
{
    public class SoftwareLicenseCollection : ObservableCollection<SoftwareLicenseModel>
    {
    }
}

// Stand-in for FluentWPF's AcrylicWindow (the FluentWPF package is not served here). It is a
// plain WPF Window without the acrylic blur, so the program's Windows 10 windows look like their
// Windows 8 twins.
using System.Windows;

namespace SourceChord.FluentWPF
{
    public class AcrylicWindow : Window
    {
    }
}

/*
 * Backs an acrylic WPF window whose constructor only loads its XAML-defined layout.
 */
using System.Windows;
using System.Windows.Controls;

namespace ShutdownTaskChecker.View
{
    public partial class About : SourceChord.FluentWPF.AcrylicWindow
    {
        public About()
        {
            InitializeComponent();
        }
    }
}

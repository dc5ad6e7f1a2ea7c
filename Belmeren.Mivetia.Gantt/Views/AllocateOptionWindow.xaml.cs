/*
 * Code-behind for a dialog window; the constructor only loads its XAML and adds no behavior.
 */
using System.Windows;

namespace Belmeren.Mivetia.Gantt.Views
{
    /// <summary>
    /// AllocateOptionWindow.xaml の相互作用ロジック (自動配車の条件を選ぶダイアログ)
    /// </summary>
    public sealed partial class AllocateOptionWindow : Window
    {
        public AllocateOptionWindow()
        {
            InitializeComponent();
        }
    }
}

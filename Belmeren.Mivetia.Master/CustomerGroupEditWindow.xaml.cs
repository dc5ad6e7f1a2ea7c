/*
 * Customer group edit window code-behind that only loads its XAML, leaving all behaviour to the
 * markup and its bindings.
 */
using System.Windows;
using Belmeren.Mivetia.Windows;

namespace Belmeren.Mivetia.Master
{
    /// <summary>
    /// CustomerGroupEditWindow.xaml の相互作用ロジック
    /// </summary>
    public partial class CustomerGroupEditWindow : BaseWindow
    {
        /// <summary>
        /// コンストラクタです。
        /// </summary>
        public CustomerGroupEditWindow()
        {
            InitializeComponent();
        }
    }
}

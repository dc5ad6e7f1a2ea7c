/*
 * Window code-behind whose only logic keeps _viewModel in step with DataContext, holding a
 * RegularCloseViewModel, or null when the context is of another type.
 */
using System.Windows;
using Belmeren.dss.Forms2;
using Belmeren.Mivetia.Windows;

namespace Belmeren.Mivetia.Master
{
    /// <summary>
    /// RegularCloseWindow.xaml の相互作用ロジック
    /// </summary>
    public partial class RegularCloseWindow : BaseWindow
    {
        /// <summary>
        /// Refreshed on every DataContext change, including a change to null.
        /// </summary>
        RegularCloseViewModel _viewModel;

        /// <summary>
        /// コンストラクタ
        /// </summary>
        public RegularCloseWindow()
        {
            InitializeComponent();
        }

        /// <summary>
        /// DataContextの内容が変更された時に呼び出されます。
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        void OnDataContextChanged(object sender, DependencyPropertyChangedEventArgs e)
        {
            _viewModel = (DataContext as RegularCloseViewModel);
        }
    }
}

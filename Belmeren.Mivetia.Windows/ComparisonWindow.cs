// The window that 009's DriverBillSearchWindow.xaml opens for the "Comparison" message (menu "比較表"); no code names more of it than its type.
namespace Belmeren.Mivetia.Windows
{
    /// <summary>
    /// 比較表 の画面です。メッセージで渡されたビューモデルを DataContext にして開かれます。
    /// </summary>
    public class ComparisonWindow : BaseWindow
    {
        public ComparisonWindow()
        {
            Title = "比較表";
        }
    }
}

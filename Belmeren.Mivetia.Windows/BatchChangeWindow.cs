// The window that 009's DriverBillSearchWindow.xaml opens for the "BatchChange" message (menu "一括処理"); no code names more of it than its type.
namespace Belmeren.Mivetia.Windows
{
    /// <summary>
    /// 一括処理 の画面です。メッセージで渡されたビューモデルを DataContext にして開かれます。
    /// </summary>
    public class BatchChangeWindow : BaseWindow
    {
        public BatchChangeWindow()
        {
            Title = "一括処理";
        }
    }
}

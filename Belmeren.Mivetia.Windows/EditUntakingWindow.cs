// The window that 009's DriverBillSearchWindow.xaml opens for the "EditUntaking" message (menu "未実績編集"); no code names more of it than its type.
namespace Belmeren.Mivetia.Windows
{
    /// <summary>
    /// 未実績編集 の画面です。メッセージで渡されたビューモデルを DataContext にして開かれます。
    /// </summary>
    public class EditUntakingWindow : BaseWindow
    {
        public EditUntakingWindow()
        {
            Title = "未実績編集";
        }
    }
}

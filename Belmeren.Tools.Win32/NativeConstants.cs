// Win32 message box flags and results the program compares against.
namespace Belmeren.Tools.Win32
{
    /// <summary>
    /// メッセージボックスの種類と戻り値 (Win32 の値)。
    /// </summary>
    public static class NativeConstants
    {
        /// <summary>[はい] [いいえ] ボタン。</summary>
        public const int MB_YESNO = 0x00000004;

        /// <summary>[キャンセル] が押された。</summary>
        public const int IDCANCEL = 2;

        /// <summary>[はい] が押された。</summary>
        public const int IDYES = 6;

        /// <summary>[いいえ] が押された。</summary>
        public const int IDNO = 7;
    }

    /// <summary>
    /// メッセージボックスのボタンの種類 (Win32 の MB_ 値)。
    /// </summary>
    public static class MB
    {
        /// <summary>[OK] ボタン。</summary>
        public const int OK = 0x00000000;

        /// <summary>[はい] [いいえ] ボタン。</summary>
        public const int YESNO = 0x00000004;
    }

    /// <summary>
    /// メッセージボックスのボタンの種類 (Win32 の MB_ 値)。
    /// </summary>
    public enum MsgBox
    {
        /// <summary>[OK] ボタンだけ。</summary>
        OKOnly = 0x00000000,
        /// <summary>[はい] [いいえ] ボタン。</summary>
        YesNo = 0x00000004,
    }

    /// <summary>
    /// メッセージボックスで押されたボタン (Win32 の ID 値)。
    /// </summary>
    public enum MsgButton
    {
        /// <summary>[キャンセル] (または閉じるボタン)。</summary>
        Cancel = 2,
        /// <summary>[いいえ]。</summary>
        No = 7,
    }
}

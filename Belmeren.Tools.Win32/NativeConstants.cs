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
}

// The button IDs a native message box returns, under the name the callers use.
namespace Belmeren.Tools.Win32
{
    /// <summary>
    /// メッセージボックスで押されたボタンの ID (SHMessageBoxCheck の既定の答えに渡します)。
    /// </summary>
    public static class NativeMessageBoxResult
    {
        /// <summary>[OK] (IDOK)。</summary>
        public const int OK = 1;
    }
}

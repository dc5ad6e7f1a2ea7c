// SHMessageBoxCheck done with a Windows Forms dialog; the "don't show again" answers live in the per-user registry.
using System;
using System.Windows.Forms;
using Microsoft.Win32;

namespace Belmeren.Tools.Win32
{
    public static partial class NativeMethods
    {
        /// <summary>メッセージボックスのボタンの種類。</summary>
        public enum MessageBoxType
        {
            /// <summary>[OK]。</summary>
            MB_OK = 0x00000000,
            /// <summary>[はい] [いいえ]。</summary>
            MB_YESNO = 0x00000004,
        }

        /// <summary>チェックボックス付きメッセージボックスのボタン (MB_ 値)。</summary>
        public enum SHMB_BUTTON
        {
            /// <summary>[OK] と「今後このメッセージを表示しない」。</summary>
            CheckAndOK = 0x00000000,
        }

        /// <summary>チェックボックス付きメッセージボックスのアイコン (MB_ICON 値)。</summary>
        public enum SHMB_ICON
        {
            /// <summary>アイコンなし。</summary>
            None = 0x00000000,
        }

        /// <summary>メッセージボックスで押されたボタン。</summary>
        public enum MessageBoxReturnValue
        {
            /// <summary>[キャンセル] (または閉じるボタン)。</summary>
            Cancel = 2,
            /// <summary>[いいえ]。</summary>
            No = 7,
        }

        /// <summary>[はい] [いいえ] ボタン (MB_YESNO)。</summary>
        public const int MSGBOX_YESNO = 0x00000004;

        /// <summary>[はい] が押された (IDYES)。</summary>
        public const int MSGBOX_RESULT_YES = 6;

        /// <summary>[いいえ] が押された (IDNO)。</summary>
        public const int MSGBOX_RESULT_NO = 7;

        /// <summary>[キャンセル] が押された (IDCANCEL)。</summary>
        public const int MSGBOX_RESULT_CANCEL = 2;

        /// <summary>メッセージボックスのボタン (MB_ 値)。</summary>
        public enum SMB_BUTTON : uint
        {
            /// <summary>[はい] [いいえ]。</summary>
            MB_YESNO = 0x00000004,
        }

        /// <summary>警告アイコン (uType の MB_ICONWARNING)。</summary>
        public const int MB_ICONWARNING = 0x00000030;

        /// <summary>メッセージボックスのボタンの種類 (uType の MB_ 値)。</summary>
        public enum MB_SuType : uint
        {
            /// <summary>[OK]。</summary>
            MB_OK = 0x00000000,
            /// <summary>[はい] [いいえ]。</summary>
            MB_YESNO = 0x00000004,
        }

        /// <summary>メッセージボックスで押されたボタンの ID。</summary>
        public enum MB_Result
        {
            /// <summary>[いいえ]。</summary>
            IDNO = 7,
        }

        /// <summary>SHMessageBoxCheck の uType に渡すボタンの種類 (MB_ 値)。</summary>
        public static class MSGBOXPARAMS
        {
            /// <summary>[OK]。</summary>
            public const int MB_OK = 0x00000000;
            /// <summary>[はい] [いいえ]。</summary>
            public const int MB_YESNO = 0x00000004;
        }

        /// <summary>チェックボックス付きメッセージボックスのボタンの種類 (MB_ 値)。</summary>
        public enum SHMB
        {
            /// <summary>[はい] [いいえ]。</summary>
            MB_YESNO = 0x00000004,
        }

        /// <summary>メッセージボックスで押されたボタン (ID 値)。</summary>
        public enum DIALOGRESULT
        {
            /// <summary>[キャンセル] (または閉じるボタン)。</summary>
            IDCANCEL = 2,
            /// <summary>[いいえ]。</summary>
            IDNO = 7,
        }

        /// <summary>メッセージボックスで押されたボタン (ID 値)。</summary>
        public enum AnswerValue
        {
            /// <summary>[はい]。</summary>
            ID_YES = 6,
        }

        /// <summary>[キャンセル] (または閉じるボタン) が押された。</summary>
        public const int ID_CANCEL = 2;

        /// <summary>[はい] が押された。</summary>
        public const int ID_YES = 6;

        /// <summary>[いいえ] が押された。</summary>
        public const int ID_NO = 7;

        /// <summary>
        /// 「今後このメッセージを表示しない」の答えを保存するキー (HKEY_CURRENT_USER の下)。
        /// </summary>
        internal const string DontShowAgainKey = @"Software\Microsoft\Windows\CurrentVersion\Explorer\DontShowMeThisDialogAgain";

        /// <summary>
        /// 「今後このメッセージを表示しない」チェックボックス付きのメッセージボックスを表示する。
        /// </summary>
        /// <param name="hwnd">親ウィンドウのハンドル。なければ IntPtr.Zero (最前面に表示)。</param>
        /// <param name="pszText">本文。</param>
        /// <param name="pszTitle">標題。</param>
        /// <param name="uType">MB_ 値 (ボタン・アイコン・既定ボタン)。例: 52 = MB_YESNO | MB_ICONEXCLAMATION。</param>
        /// <param name="iDefault">表示しない設定のときに返す値。</param>
        /// <param name="pszRegVal">表示しない設定を保存する値の名前 (呼出し元ごとに一意)。</param>
        /// <returns>
        /// 押されたボタンの ID (IDOK=1, IDCANCEL=2, IDABORT=3, IDRETRY=4, IDIGNORE=5, IDYES=6, IDNO=7)。
        /// 以前にチェックされていれば表示せずに <paramref name="iDefault"/>。
        /// </returns>
        public static int SHMessageBoxCheck(IntPtr hwnd, string pszText, string pszTitle, int uType, int iDefault, string pszRegVal)
        {
            if (!string.IsNullOrEmpty(pszRegVal) && IsSuppressed(pszRegVal)) return iDefault;

            using (var dialog = new CheckMessageBoxForm(pszText, pszTitle, uType))
            {
                var owner = Control.FromHandle(hwnd);
                if (owner == null) dialog.TopMost = true;
                else dialog.StartPosition = FormStartPosition.CenterParent;

                if (owner != null) dialog.ShowDialog(owner);
                else dialog.ShowDialog();

                if (dialog.DoNotShowAgain && !string.IsNullOrEmpty(pszRegVal)) Suppress(pszRegVal, dialog.Result);
                return dialog.Result;
            }
        }

        /// <summary>
        /// <see cref="SHMessageBoxCheck(IntPtr, string, string, int, int, string)"/> with the MB_ value given unsigned.
        /// </summary>
        public static int SHMessageBoxCheck(IntPtr hwnd, string pszText, string pszTitle, uint uType, int iDefault, string pszRegVal)
        {
            return SHMessageBoxCheck(hwnd, pszText, pszTitle, unchecked((int)uType), iDefault, pszRegVal);
        }

        private static bool IsSuppressed(string name)
        {
            try
            {
                using (var key = Registry.CurrentUser.OpenSubKey(DontShowAgainKey, false))
                {
                    return key?.GetValue(name) != null;
                }
            }
            catch (Exception ex) when (ex is System.Security.SecurityException || ex is UnauthorizedAccessException || ex is System.IO.IOException)
            {
                return false;
            }
        }

        private static void Suppress(string name, int result)
        {
            try
            {
                using (var key = Registry.CurrentUser.CreateSubKey(DontShowAgainKey))
                {
                    key?.SetValue(name, result, RegistryValueKind.DWord);
                }
            }
            catch (Exception ex) when (ex is System.Security.SecurityException || ex is UnauthorizedAccessException || ex is System.IO.IOException)
            {
                // 保存できなければ次回も表示する。
            }
        }
    }
}

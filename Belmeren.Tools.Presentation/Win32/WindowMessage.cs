/*
 * Names Win32 window-message codes; WM_DPICHANGED is its only member.
 */
using Belmeren.Tools.Win32;

namespace Belmeren.Tools.Presentation.Win32
{
    #region Enums

    internal enum WindowMessage : int
    {
        /// <summary>
        /// DPI 変更通知
        /// </summary>
        WM_DPICHANGED = 0x02E0,
    }

    #endregion Enums

}

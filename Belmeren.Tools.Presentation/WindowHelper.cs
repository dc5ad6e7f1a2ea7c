using System;
using System.Linq;
using System.Windows;
using System.Windows.Interop;
using Belmeren.Tools.Win32;
using Livet;

namespace Belmeren.Tools.Presentation
{
    public static class WindowHelper
    {
        /// <summary>
        /// Needs a created window handle: WindowInteropHelper.Handle is zero before
        /// SourceInitialized.
        /// </summary>
        public static void HideSysMenuIcon(Window window)
        {
            var windowHandle = new WindowInteropHelper(window).Handle;
            uint extendedStyle = NativeMethods.GetWindowLong(windowHandle, NativeMethods.GWL_EXSTYLE);
            // extended window styleをWS_EX_DLGMODALFRAMEに設定する。
            NativeMethods.SetWindowLong(windowHandle, NativeMethods.GWL_EXSTYLE, (int)(extendedStyle | NativeMethods.WS_EX_DLGMODALFRAME));
            // WM_SETICONメッセージを送信し、アイコンを消去する。（通常のアプリでは、16と32サイズのものを設定するらしい。）
            NativeMethods.SendMessage(windowHandle, NativeMethods.WM_SETICON, (IntPtr)0, IntPtr.Zero);
            // wParam 0 and 1 clear the small and big icons.
            NativeMethods.SendMessage(windowHandle, NativeMethods.WM_SETICON, (IntPtr)1, IntPtr.Zero);
            // SetWindowPosを呼出し、ウィンドウの再描画で、変更を適用する。
            NativeMethods.SetWindowPos(windowHandle, IntPtr.Zero, 0, 0, 0, 0,
                NativeMethods.SetWindowPosFlags.FRAMECHANGED |
                NativeMethods.SetWindowPosFlags.NOZORDER |
                NativeMethods.SetWindowPosFlags.NOMOVE |
                NativeMethods.SetWindowPosFlags.NOSIZE);
        }

        /// <summary>
        /// Runs on the UI dispatcher and waits, so ret is set before returning (through the Delegate
        /// overload of Invoke, which Mono's dispatcher also has). Returns null when
        /// there is no dispatcher or no active window. SingleOrDefault throws if more than one
        /// window reports IsActive.
        /// </summary>
        public static Window? GetCurrentWindow()
        {
            Window? ret = null;
            DispatcherHelper.UIDispatcher?.Invoke((Delegate)new Action(() =>
            {
                if (Application.Current != null)
                {
                    ret = (from Window? w in Application.Current.Windows where w != null && w.IsActive select w).SingleOrDefault();
                }
            }));

            return ret;
        }

        public static IntPtr GetCurrentWindowHandle()
        {
            IntPtr ret = IntPtr.Zero;
            DispatcherHelper.UIDispatcher?.Invoke((Delegate)new Action(() =>
            {
                // Same search as GetCurrentWindow. Returns zero when nothing is active.
                var window = (from Window?w in Application.Current.Windows where w != null && w.IsActive select w).SingleOrDefault();
                if (window != null)
                {
                    var helper = new WindowInteropHelper(window);
                    ret = helper.Handle;
                }
            }));

            return ret;
        }
    }
}

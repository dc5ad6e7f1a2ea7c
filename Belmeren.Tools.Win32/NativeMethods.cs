// Win32 functions the program calls, done with managed code so they also work under Mono (no Windows DLLs).
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace Belmeren.Tools.Win32
{
    /// <summary>
    /// Win32 API と同じ形の関数。Windows の DLL を呼ばず、Windows Forms などの同等の処理で行う。
    /// </summary>
    /// <remarks>
    /// ウィンドウハンドルは Windows Forms のコントロールのハンドルとして扱う (Control.FromHandle)。
    /// それ以外のハンドルには、保持した値を返す以外は何もしない。
    /// </remarks>
    public static partial class NativeMethods
    {
        #region Window

        /// <summary>ウィンドウの点滅の指定 (FlashWindowEx の引数)。</summary>
        public struct FLASHWINFO
        {
            /// <summary>この構造体の大きさ。</summary>
            public uint cbSize;
            /// <summary>点滅させるウィンドウ。</summary>
            public IntPtr hwnd;
            /// <summary>点滅のさせ方。</summary>
            public uint dwFlags;
            /// <summary>点滅の回数。</summary>
            public uint uCount;
            /// <summary>点滅の間隔 (ミリ秒)。</summary>
            public uint dwTimeout;
        }

        /// <summary>
        /// ウィンドウを点滅させて注意を引く。点滅は描かず、呼ぶ前にそのフォームがアクティブだったかを返す
        /// (Windows Forms のフォームでないハンドルは false)。
        /// </summary>
        public static bool FlashWindowEx(ref FLASHWINFO pwfi)
        {
            return Control.FromHandle(pwfi.hwnd) is Form form && Form.ActiveForm == form;
        }

        /// <summary>拡張ウィンドウスタイルの位置。</summary>
        public const int GWL_EXSTYLE = -20;

        /// <summary>二重枠 (ダイアログ枠) の拡張スタイル。</summary>
        public const uint WS_EX_DLGMODALFRAME = 0x00000001;

        /// <summary>ウィンドウのアイコンを設定するメッセージ。</summary>
        public const int WM_SETICON = 0x0080;

        /// <summary>SetWindowPos の動作指定。</summary>
        [Flags]
        public enum SetWindowPosFlags : uint
        {
            /// <summary>大きさを変えない。</summary>
            NOSIZE = 0x0001,
            /// <summary>位置を変えない。</summary>
            NOMOVE = 0x0002,
            /// <summary>重なり順を変えない。</summary>
            NOZORDER = 0x0004,
            /// <summary>枠の変更を反映する。</summary>
            FRAMECHANGED = 0x0020,
        }

        private static readonly Dictionary<(IntPtr, int), int> s_windowLongs = new Dictionary<(IntPtr, int), int>();

        /// <summary>
        /// ウィンドウに設定された値 (SetWindowLong で設定したもの) を返す。未設定なら 0。
        /// </summary>
        public static uint GetWindowLong(IntPtr hWnd, int nIndex)
        {
            lock (s_windowLongs)
            {
                return s_windowLongs.TryGetValue((hWnd, nIndex), out int value) ? unchecked((uint)value) : 0u;
            }
        }

        /// <summary>
        /// ウィンドウに値を設定し、前の値を返す。
        /// </summary>
        public static int SetWindowLong(IntPtr hWnd, int nIndex, int dwNewLong)
        {
            lock (s_windowLongs)
            {
                s_windowLongs.TryGetValue((hWnd, nIndex), out int previous);
                s_windowLongs[(hWnd, nIndex)] = dwNewLong;
                return previous;
            }
        }

        /// <summary>
        /// ウィンドウにメッセージを送る。WM_SETICON はフォームのアイコンを設定 (lParam が 0 なら非表示) する。
        /// </summary>
        public static IntPtr SendMessage(IntPtr hWnd, int msg, IntPtr wParam, IntPtr lParam)
        {
            if (msg == WM_SETICON && Control.FromHandle(hWnd) is Form form)
            {
                if (lParam == IntPtr.Zero)
                {
                    form.ShowIcon = false;
                }
                else
                {
                    form.Icon = Icon.FromHandle(lParam);
                    form.ShowIcon = true;
                }
            }
            return IntPtr.Zero;
        }

        /// <summary>
        /// ウィンドウの位置と大きさを変える。フラグで指定したものは変えない。
        /// </summary>
        /// <returns>ウィンドウが見つかったとき true。</returns>
        public static bool SetWindowPos(IntPtr hWnd, IntPtr hWndInsertAfter, int X, int Y, int cx, int cy, SetWindowPosFlags uFlags)
        {
            var control = Control.FromHandle(hWnd);
            if (control == null) return false;

            if (!uFlags.HasFlag(SetWindowPosFlags.NOMOVE)) control.Location = new Point(X, Y);
            if (!uFlags.HasFlag(SetWindowPosFlags.NOSIZE)) control.Size = new Size(cx, cy);
            if (!uFlags.HasFlag(SetWindowPosFlags.NOZORDER) && hWndInsertAfter == IntPtr.Zero) control.BringToFront();
            if (uFlags.HasFlag(SetWindowPosFlags.FRAMECHANGED))
            {
                control.PerformLayout();
                control.Invalidate();
            }
            return true;
        }

        #endregion

        #region Cursor

        /// <summary>画面上の座標。</summary>
        public struct POINT
        {
            /// <summary>X 座標。</summary>
            public int X;
            /// <summary>Y 座標。</summary>
            public int Y;

            /// <summary>System.Drawing.Point に変換する。</summary>
            public static explicit operator Point(POINT p) => new Point(p.X, p.Y);
        }

        /// <summary>
        /// マウスカーソルの画面座標を返す。
        /// </summary>
        public static bool GetCursorPos(ref POINT lpPoint)
        {
            var position = Cursor.Position;
            lpPoint.X = position.X;
            lpPoint.Y = position.Y;
            return true;
        }

        /// <summary>
        /// 画面座標をウィンドウのクライアント座標に変える。
        /// </summary>
        /// <returns>ウィンドウが見つかったとき true (見つからなければ座標はそのまま)。</returns>
        public static bool ScreenToClient(IntPtr hWnd, ref POINT lpPoint)
        {
            var control = Control.FromHandle(hWnd);
            if (control == null) return false;

            var client = control.PointToClient(new Point(lpPoint.X, lpPoint.Y));
            lpPoint.X = client.X;
            lpPoint.Y = client.Y;
            return true;
        }

        #endregion

        #region Monitor and device

        /// <summary>ウィンドウがどのモニターにもないときの扱い。</summary>
        public enum MonitorDefaultTo
        {
            /// <summary>最も近いモニター。</summary>
            Nearest = 2,
        }

        /// <summary>DPI の種類。</summary>
        public enum DpiType
        {
            /// <summary>拡大率を反映した DPI。</summary>
            Effective = 0,
        }

        /// <summary>GetDeviceCaps で取得する項目。</summary>
        public enum DeviceCap
        {
            /// <summary>縦の画素数 (拡大率を反映)。</summary>
            VERTRES = 10,
            /// <summary>縦の論理 DPI。</summary>
            LOGPIXELSY = 90,
            /// <summary>縦の実際の画素数。</summary>
            DESKTOPVERTRES = 117,
        }

        private const int DefaultDpi = 96;

        private static readonly Dictionary<IntPtr, Screen> s_devices = new Dictionary<IntPtr, Screen>();
        private static int s_lastDevice;

        /// <summary>
        /// ウィンドウを表示しているモニターのハンドル (Screen.AllScreens の位置 + 1) を返す。
        /// </summary>
        public static IntPtr MonitorFromWindow(IntPtr hwnd, MonitorDefaultTo dwFlags)
        {
            var screen = Screen.FromHandle(hwnd) ?? Screen.PrimaryScreen;
            return new IntPtr(Array.IndexOf(Screen.AllScreens, screen) + 1);
        }

        /// <summary>
        /// モニターの DPI を返す。
        /// </summary>
        /// <returns>0 (S_OK)。</returns>
        public static int GetDpiForMonitor(IntPtr hmonitor, DpiType dpiType, out uint dpiX, out uint dpiY)
        {
            var dpi = GetScreenDpi();
            dpiX = (uint)Math.Round(dpi.Width);
            dpiY = (uint)Math.Round(dpi.Height);
            return 0;
        }

        /// <summary>
        /// 画面 (Screen.DeviceName) のデバイスコンテキストを作る。見つからなければ主画面。
        /// </summary>
        public static IntPtr CreateDC(string lpszDriver, string lpszDevice, string lpszOutput, IntPtr lpInitData)
        {
            var screen = Screen.AllScreens.FirstOrDefault(s => s.DeviceName == lpszDriver) ?? Screen.PrimaryScreen;
            lock (s_devices)
            {
                var handle = new IntPtr(++s_lastDevice);
                s_devices[handle] = screen;
                return handle;
            }
        }

        /// <summary>
        /// デバイスコンテキストの項目値を返す。
        /// </summary>
        public static int GetDeviceCaps(IntPtr hdc, DeviceCap nIndex)
        {
            Screen screen;
            lock (s_devices)
            {
                if (!s_devices.TryGetValue(hdc, out screen)) screen = Screen.PrimaryScreen;
            }
            switch (nIndex)
            {
                case DeviceCap.VERTRES:
                case DeviceCap.DESKTOPVERTRES:
                    return screen?.Bounds.Height ?? 0;
                case DeviceCap.LOGPIXELSY:
                    return (int)Math.Round(GetScreenDpi().Height);
                default:
                    return 0;
            }
        }

        /// <summary>
        /// デバイスコンテキストを破棄する。
        /// </summary>
        public static bool DeleteDC(IntPtr hdc)
        {
            lock (s_devices)
            {
                return s_devices.Remove(hdc);
            }
        }

        /// <summary>
        /// プロセスを DPI 対応にする。ここでは拡大の仮想化がないので、何もせず true を返す。
        /// </summary>
        public static bool SetProcessDPIAware() => true;

        private static SizeF GetScreenDpi()
        {
            try
            {
                using (var graphics = Graphics.FromHwnd(IntPtr.Zero))
                {
                    return new SizeF(graphics.DpiX, graphics.DpiY);
                }
            }
            catch (Exception ex) when (ex is ArgumentException || ex is OutOfMemoryException || ex is DllNotFoundException || ex is TypeInitializationException)
            {
                return new SizeF(DefaultDpi, DefaultDpi);
            }
        }

        #endregion
    }
}

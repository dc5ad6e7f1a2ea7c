/*
 * Reads display scaling for windows in three ways: monitor DPI through native calls, system DPI
 * from the window's device transform, and a scale factor from the device capabilities of the
 * screen that holds a window handle. DPI results come back as the Dpi value type, which falls back
 * to 96×96 when the query is unavailable.
 */
using System;
using System.Diagnostics;
using System.Windows.Interop;
using Belmeren.Tools.Win32;

namespace Belmeren.Tools.Presentation
{
    public struct Dpi
    {
        public Dpi(uint x, uint y)
            : this()
        {
            X = x;
            Y = y;
        }

        public uint X { get; set; }

        public uint Y { get; set; }

        /// <summary>
        /// Default Dpi: 96, 96
        /// </summary>
        public static readonly Dpi Default = new Dpi(96, 96);

        public static bool operator ==(Dpi dpi1, Dpi dpi2)
        {
            return (dpi1.X == dpi2.X) && (dpi1.Y == dpi2.Y);
        }

        public static bool operator !=(Dpi dpi1, Dpi dpi2)
        {
            return !(dpi1 == dpi2);
        }

        public bool Equals(Dpi other)
        {
            return X == other.X && Y == other.Y;
        }

        public override bool Equals(object obj)
        {
            if (ReferenceEquals(null, obj)) return false;
            return obj is Dpi && Equals((Dpi)obj);
        }

        /// <summary>
        /// Combines X*397 with Y by xor, so 96×96 hashes to 38112 xor 96 = 38016.
        /// </summary>
        public override int GetHashCode()
        {
            unchecked
            {
                int result = (int)X;
                result = (result * 397) ^ (int)Y;
                return result;
            }
        }
    }

    public static class PerMonitorDpiService
    {
        /// <summary>
        /// Gets a value indicating whether [per monitor supported].
        /// </summary>
        /// <value><c>true</c> if [per monitor supported]; otherwise, <c>false</c>.</value>
        public static bool IsSupported
        {
            get
            {
                var v = Environment.OSVersion.Version;
                if (v.Major == 6 && v.Minor >= 3) //Win 8.1 6.3
                    return true;
                if (v.Major > 6) //Win10 10.0
                    return true;
                return false;
            }
        }

        /// <summary>
        /// Get DPI of specific window.
        /// </summary>
        public static Dpi GetDpi(this HwndSource hwndSource)
        {
            uint dpiX, dpiY;
            // Below Windows 6.3, 96×96 is returned without any native call. Otherwise the DPI
            // comes from the monitor that MonitorFromWindow picks with the nearest-default flag.
            if (!IsSupported)
                return Dpi.Default;
            var hmon = NativeMethods.MonitorFromWindow(hwndSource.Handle, NativeMethods.MonitorDefaultTo.Nearest);
            NativeMethods.GetDpiForMonitor(hmon, NativeMethods.DpiType.Effective, out dpiX, out dpiY);
            return new Dpi(dpiX, dpiY);
        }

        /// <summary>
        /// Gets dpi for System.
        /// </summary>
        public static Dpi GetSystemDpi(this HwndSource hwndSource)
            => (hwndSource is not null && hwndSource.CompositionTarget is not null)
             ? new Dpi(
                (uint)(Dpi.Default.X * hwndSource.CompositionTarget.TransformToDevice.M11),
                (uint)(Dpi.Default.Y * hwndSource.CompositionTarget.TransformToDevice.M22))
                : Dpi.Default;

        /// <summary>
        /// DPI のスケール値を % で取得します。
        /// </summary>
        /// <param name="hwnd">ターゲットとなるウィンドウハンドル。</param>
        /// <returns>DPI の値。</returns>
        public static double GetScalingFactor(IntPtr hwnd)
        {
            double currentDpiScale = 1.0;
            System.Windows.Forms.Screen screen = System.Windows.Forms.Screen.FromHandle(hwnd);
            IntPtr hDevice = NativeMethods.CreateDC(screen.DeviceName, null, null, IntPtr.Zero);
            try
            {
                var vertSize = NativeMethods.GetDeviceCaps(hDevice, NativeMethods.DeviceCap.VERTRES);
                var desktopVert = NativeMethods.GetDeviceCaps(hDevice, NativeMethods.DeviceCap.DESKTOPVERTRES);
                // The scale is DESKTOPVERTRES over VERTRES; for example, 2160 over 1440 is 1.5,
                // which logs as 150%.
                currentDpiScale = (double)desktopVert / vertSize;
                // A ratio of exactly 1 makes the method set the whole process DPI-aware and fall
                // back to LOGPIXELSY, where 120 pixels per inch gives 1.25.
                if (currentDpiScale == 1)
                {
                    NativeMethods.SetProcessDPIAware();
                    currentDpiScale = NativeMethods.GetDeviceCaps(hDevice, NativeMethods.DeviceCap.LOGPIXELSY) / 96.0;
                }
                else
                {
                    Debug.WriteLine("DPI Scale: {0}%", currentDpiScale * 100);
                }
            }
            finally
            {
                // The device context from CreateDC is released even when a GetDeviceCaps call
                // throws.
                NativeMethods.DeleteDC(hDevice);
            }
            return currentDpiScale;
        }
    }
}

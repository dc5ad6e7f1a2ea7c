/*
 * Reads the mouse cursor's screen position through native calls and converts it into client
 * coordinates of the window hosting a given visual, returned as a System.Drawing.Point.
 */
using System.Windows;
using System.Windows.Interop;
using System.Windows.Media;

using Belmeren.Tools.Win32;

namespace Belmeren.Tools.Presentation
{
	public static class CursorInfo
	{
		/// <summary>
		/// Gets the now position.
		/// </summary>
		/// <param name="visual">The visual.</param>
		public static System.Drawing.Point GetNowPosition (Visual visual)
		{
			NativeMethods.POINT p = default; 
			NativeMethods.GetCursorPos(ref p);
			// The visual must be connected to an HwndSource-hosted window, since its handle is
			// read on the next line.
			HwndSource source = PresentationSource.FromVisual(visual) as HwndSource;
			System.IntPtr handle = source.Handle;
			NativeMethods.ScreenToClient(handle, ref p);
			return (System.Drawing.Point)p;
		}
	}
}

/*
 * Exposes a raw window handle through the WinForms IWin32Window interface, returning the
 * constructor's handle unchanged.
 */
using System;
using System.Windows.Forms;

namespace Belmeren.Tools.Presentation
{
    public sealed class WindowWrapper : IWin32Window
    {
        private readonly IntPtr _hwnd;

        public WindowWrapper(IntPtr handle)
        {
            _hwnd = handle;
        }

        public IntPtr Handle
        {
            get { return _hwnd; }
        }
    }
}

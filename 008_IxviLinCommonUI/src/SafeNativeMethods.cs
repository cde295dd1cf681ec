using System;
using System.Runtime.InteropServices;

namespace IxviLin.Common.UI
{
    /// <summary>
    /// The screen device-context calls DpiHelper makes; where user32/gdi32 are missing they throw
    /// and DpiHelper falls back to 1.0.
    /// </summary>
    internal static class SafeNativeMethods
    {
        [DllImport("user32.dll")]
        internal static extern IntPtr GetDC(IntPtr hWnd);

        [DllImport("user32.dll")]
        internal static extern int ReleaseDC(IntPtr hWnd, IntPtr hDC);

        [DllImport("gdi32.dll")]
        internal static extern int GetDeviceCaps(IntPtr hdc, int nIndex);
    }
}

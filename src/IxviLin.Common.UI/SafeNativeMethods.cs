using System;
using System.Runtime.InteropServices;

namespace IxviLin.Common.UI
{
    /// <summary>
    /// The user32/gdi32 calls DpiHelper makes to read the screen's DPI.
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

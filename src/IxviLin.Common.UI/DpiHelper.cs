/*
 * Reads the screen's horizontal pixels per inch through a screen device context and divides it by
 * the 96 baseline to get a scaling ratio, which the font helpers use to shrink point sizes. If the
 * native calls throw, the ratio falls back to 1.0 and sizes stay unchanged.
 */
using System;
using System.Drawing;

namespace IxviLin.Common.UI
{
    public static class DpiHelper
    {
        const int Logpixelsx = 88;

        public static double GetDpiRatio()
        {
            try
            {
                return GetDpi() / 96.0;
            }
            catch (Exception)
            {
                return 1.0;
            }
        }

        private static int GetDpi()
        {
            var hdc = SafeNativeMethods.GetDC(IntPtr.Zero);
            var result = SafeNativeMethods.GetDeviceCaps(hdc, Logpixelsx);
            // Releases the screen context obtained above; each GetDC here needs this matching
            // release.
            SafeNativeMethods.ReleaseDC(IntPtr.Zero, hdc);

            return result;
        }
        
        public static float GetDpiAdjustedFontSize(this float originalSize)
        {
            // At 144 DPI the ratio is 1.5, so a 12-point size becomes 8.
            return (float)(originalSize / GetDpiRatio());
        }

        public static Font MakeFontDpiIndependent(Font originalFont)
        {
            return new Font(originalFont.FontFamily, GetDpiAdjustedFontSize(originalFont.SizeInPoints));
        }
    }
}

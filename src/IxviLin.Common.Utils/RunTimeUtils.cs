/*
 * Loops until at least ms milliseconds of wall-clock time have passed, pumping Windows Forms
 * messages on each pass. It returns the number of passes, which is at least one.
 */
using System;
using System.Windows.Forms;

namespace IxviLin.Common.Utils
{
    public static class RunTimeUtils
    {
        public static long Wait(int ms)
        {
            var down = DateTime.Now.AddMilliseconds(ms);
            long count = 0;
            do
            {
                count++;
                Application.DoEvents();
            } while (down >= DateTime.Now);
            return count;
        }
    }
}

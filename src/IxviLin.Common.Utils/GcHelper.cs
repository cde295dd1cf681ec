/*
 * Forces a full collection, runs pending finalizers, then collects again to free the objects those
 * finalizers released.
 */
using System;

namespace IxviLin.Common.Utils
{
    public static class GcHelper
    {
        public static void PerformFullGc()
        {
            GC.Collect();
            GC.WaitForPendingFinalizers();
            GC.Collect();
        }
    }
}

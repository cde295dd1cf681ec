/*
 * Forces a full collection, waits for finalizers, then collects again to reclaim the objects they
 * released.
 */
using System;

namespace IxviLin.Common.Core.Utils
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

/*
 * Sizes 3D visualisations to the machine. One method checks the process working set against a
 * limit picked by OS bitness and by whether the view is built new or renewed. The other picks how
 * many points to use per pipe circle from the element count. Bitness is read once in the static
 * constructor and shared by both methods.
 */
namespace IxviLin.Common.Visualisation3d.Core.Memory
{
    using System;
    using IxviLin.Common.Visualisation3d.Core.Extensions;

    public static class MemoryAdvisor
    {
        public const int MaxElementsAllowed = 15000;

        public const int NrOfPointsInCircle = 144;

        private const int MaxMemoryUsedForNewVisualisation64 = 1200;

        private const int MaxMemoryUsedForRenewedVisualisation64 = 1800;

        private const int MaxMemoryUsedForNewVisualisation32 = 400;

        private const int MaxMemoryUsedForRenewedVisualisation32 = 600;

        private const int NrOfPointsInCircleReduced = 72;

        private const int NrOfPointsInCircleDoubleReduced32 = 48;

        private const int MaxElementsAllowedWithHighPrecision64 = 7500;

        private const int MaxElementsAllowedWithHighPrecision32 = 5000;

        private const int MaxElementsAllowedWithHighReducedPrecision32 = 10000;

        private static bool Is64BitsOperatingSystem { get; set; }

        static MemoryAdvisor()
        {
            Is64BitsOperatingSystem = Environment.OSVersion.IsWin64BitOs();
        }

        public static bool IsMemoryLimitSufficient(bool isFromScracth)
        {
            var memoryLimit = isFromScracth ? Is64BitsOperatingSystem ? MaxMemoryUsedForNewVisualisation64 : MaxMemoryUsedForNewVisualisation32
                                          : Is64BitsOperatingSystem ? MaxMemoryUsedForRenewedVisualisation64 : MaxMemoryUsedForRenewedVisualisation32;

            // Dividing the working set twice by 1024 gives whole megabytes. For example,
            // 1,300,000,000 bytes is 1239 MB, which is too much for a new view on 64-bit (limit
            // 1200) but fine for a renewed one (limit 1800).
            return (Environment.WorkingSet/1024/1024) < memoryLimit;
        }

        public static int GetRecomendedPrecision(int elementNumber)
        {
            if (elementNumber < 0 || elementNumber > MaxElementsAllowed)
            {
                throw new ArgumentException("Incorrect number of elements - " + elementNumber);
            }

            if (Is64BitsOperatingSystem)
            {
                return elementNumber > MaxElementsAllowedWithHighPrecision64 ? NrOfPointsInCircleReduced : NrOfPointsInCircle;
            }

            // On 32-bit, up to 5000 elements use 144 points, up to 10000 use 72 and up to 15000
            // use 48; 64-bit drops to 72 only above 7500.
            if (elementNumber <= MaxElementsAllowedWithHighPrecision32)
            {
                return NrOfPointsInCircle;
            }

            return elementNumber <= MaxElementsAllowedWithHighReducedPrecision32 ? NrOfPointsInCircleReduced : NrOfPointsInCircleDoubleReduced32;
        }
    }
}

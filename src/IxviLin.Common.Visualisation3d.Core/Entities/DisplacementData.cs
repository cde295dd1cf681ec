/*
 * Holds the three translations and three rotations read for one node, each null when the source
 * had no value. IsDataFull is true only when all six are present.
 */
namespace IxviLin.Common.Visualisation3d.Core.Entities
{
    public class DisplacementData
    {
        public double? RotationX { get; set; }
        public double? RotationY { get; set; }
        public double? RotationZ { get; set; }
        public double? TranslationX { get; set; }
        public double? TranslationY { get; set; }
        public double? TranslationZ { get; set; }

        public bool IsDataFull
        {
            get
            {
                return RotationX != null &&
                RotationY != null &&
                RotationZ != null &&
                TranslationX != null &&
                TranslationY != null &&
                TranslationZ != null;
            }
        }

        /// <summary>
        /// Filled from the row's NODE column by ParseDisplacementRow.
        /// </summary>
        public int NodeNr { get; set; }
    }
}

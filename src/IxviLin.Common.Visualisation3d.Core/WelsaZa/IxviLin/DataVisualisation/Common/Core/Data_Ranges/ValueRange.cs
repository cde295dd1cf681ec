/*
 * One histogram bucket: its bounds and how many values fell within them.
 */
namespace WelsaZa.IxviLin.DataVisualisation.Common.Core.Data_Ranges
{
    public class ValueRange
    {
        public int Count { get; set; }
        public double MinBoundary { get; set; }
        public double MaxBoundary { get; set; }
    }
}

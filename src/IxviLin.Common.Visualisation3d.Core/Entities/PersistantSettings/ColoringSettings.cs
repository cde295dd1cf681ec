/*
 * Saved coloring options: extra lighting, whether the minimum is used, and optional minimum,
 * maximum and reference values that are null when unset.
 */
namespace IxviLin.Common.Visualisation3d.Core.Entities.PersistantSettings
{
    public class ColoringSettings
    {
        public bool IsExtraLightingOn { get; set; }
        public bool IsMinimalValueUsed { get; set; }
        public double? MinValue { get; set; }
        public double? MaxValue { get; set; }
        public double? RefValue { get; set; }
    }
}

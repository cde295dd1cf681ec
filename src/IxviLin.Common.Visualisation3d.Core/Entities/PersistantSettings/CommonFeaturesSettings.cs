/*
 * Saved display switches: named feature flags as Key/Value pairs, nodes, displacements with a
 * displacement value, IsSisOn, centreline and orthographic projection.
 */
using System.Collections.Generic;

namespace IxviLin.Common.Visualisation3d.Core.Entities.PersistantSettings
{
    public class CommonFeaturesSettings
    {
        public List<KeyValue> AvailableFeatures { get; set; }
        public bool IsNodesOn { get; set; }
        public bool IsDisplacementsEnabled { get; set; }
        public double DisplacementValue { get; set; }
        public bool IsSisOn { get; set; }

        public bool IsCentreline { get; set; }
        public bool IsOrthographicProjectionOn { get; set; }
    }
}

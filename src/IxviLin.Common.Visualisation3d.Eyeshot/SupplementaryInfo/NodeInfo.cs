/*
 * Holds one node's position and its label features. Every stand-alone label layer type gets an
 * empty set up front, so callers can index Features without checking. A duplicate layer type in
 * that list would make Dictionary.Add throw.
 */
using System.Collections.Generic;
using IxviLin.Common.Core.Entities;
using IxviLin.Common.Visualisation3d.Core;
using IxviLin.Common.Visualisation3d.Core.Enums;

namespace IxviLin.Common.Visualisation3d.Eyeshot.Entities.SupplementaryInfo
{
    internal class NodeInfo
    {
        public NodeInfo()
        {
            Features = new Dictionary<LayerType, HashSet<string>>();

            foreach (LayerType layerTypeType in Constants.StandAloneLabelTypes)
            {
                Features.Add(layerTypeType, new HashSet<string>());
            }
        }

        public Point3D Point { get; set; }

        public Dictionary<LayerType, HashSet<string>> Features { get; set; }

        public bool HasRelatedNode { get; set; }

        public int RelatedNode { get; set; }
    }
}

/*
 * Gathers the labels, node ids and per-layer additional texts drawn at one point, with an offset
 * and a displaced flag. It counts how many texts the point will show.
 */
using System.Collections.Generic;
using System.Linq;
using IxviLin.Common.Visualisation3d.Core;
using IxviLin.Common.Visualisation3d.Core.Enums;

namespace IxviLin.Common.Visualisation3d.Eyeshot.Entities.SupplementaryInfo
{
    public class PointLabelsInfo
    {
        public List<string> Labels { get; set; }

        public List<int> NodeIds { get; set; }

        public List<int> RelatedNodeIds { get; set; }

        public Dictionary<LayerType, List<string>> AdditionalElements { get; set; }

        public int OffsetX { get; set; }

        public int OffsetY { get; set; }

        public bool IsDisplaced { get; set; }

        public PointLabelsInfo()
        {
            Labels = new List<string>();
            AdditionalElements = new Dictionary<LayerType, List<string>>();
            NodeIds = new List<int>();
            RelatedNodeIds = new List<int>();

            // Pre-seeds an empty list for every stand-alone label layer type, so
            // AdditionalElements can be indexed directly.
            foreach (LayerType layerTypeType in Constants.StandAloneLabelTypes)
            {
                AdditionalElements.Add(layerTypeType, new List<string>());
            }
        }

        public int CountAllTexts()
        {
            return CountAllNodeIds() + Labels.Count;
        }

        /// <summary>
        /// Adds to the node ids only those related ids not already in NodeIds. For NodeIds [1,2]
        /// and RelatedNodeIds [2,3,3], the result is 2 + 2 = 4, because each repeated 3 is counted.
        /// </summary>
        public int CountAllNodeIds()
        {
            int onlyDiffrentRealtedNodeText = RelatedNodeIds.Count(relatedNodeId => !NodeIds.Contains(relatedNodeId));
            return NodeIds.Count + onlyDiffrentRealtedNodeText;
        }
    }
}

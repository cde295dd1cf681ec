/*
 * Builds and keeps the labels shown over a 3D pipeline view, held as one label list per layer in
 * LayerLabels. At construction each element number is mapped to a node position and tagged with
 * bend and pipeline-condition texts. DefineLabelInfo adds identifier texts from the Idents table
 * and merges everything into per-point records keyed by rounded coordinates. DrawLabels
 * regenerates the generated layers from those records according to which layers and node numbers
 * are on, while clicked element info and distance measurements live in their own layers and are
 * edited directly. DisplacePoints re-derives positions from the undisplaced mapping and rebuilds
 * the per-point records.
 */
using devDept.Eyeshot.Labels;
using IxviLin.Common.Core.Entities;
using IxviLin.Common.Core.Extensions;
using IxviLin.Common.DAL;
using IxviLin.Common.Visualisation3d.Core;
using IxviLin.Common.Visualisation3d.Core.Entities.PipeConditions;
using IxviLin.Common.Visualisation3d.Core.Enums;
using IxviLin.Common.Visualisation3d.Core.Extensions;
using IxviLin.Common.Visualisation3d.Eyeshot.Extensions;
using System;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Globalization;
using System.Linq;

namespace IxviLin.Common.Visualisation3d.Eyeshot.Entities.SupplementaryInfo
{
    public class LabelController
    {
        #region Private Fields

        /// <summary>
        /// Labels the user switched on by clicking, keyed by the clicked point; the matching labels
        /// sit in the ElementInformation layer.
        /// </summary>
        private readonly Dictionary<Point3D, LabelsFactory> _currentlyUserSelectedPoints;
        /// <summary>
        /// Per-point label records keyed by rounded coordinates; stays null until
        /// InitializePointInfo runs, which the offset and lookup methods check for.
        /// </summary>
        private Dictionary<Point3D, PointLabelsInfo> _importantPoints;
        /// <summary>
        /// Starts empty so that InitializePointInfo, when reached through DisplacePoints before
        /// DefineLabelInfo, finds no identifiers instead of failing.
        /// </summary>
        private Dictionary<int, List<string>> _nodeIdents = new Dictionary<int, List<string>>();
        private readonly IDictionary<int, NodeInfo> _nodeToPointMapperOriginal;
        private IDictionary<int, NodeInfo> _nodeToPointMapperActual;

        #endregion Private Fields

        #region Public Constructors

        public LabelController(PlePipeline plePipeline)
        {
            PlePipeline = plePipeline;
            LayerLabels = new Dictionary<LayerType, List<Label>>();

            _nodeToPointMapperActual = new Dictionary<int, NodeInfo>();
            InitPointNodeInfo();
            // Holds the same dictionary instance as the actual mapping; DisplacePoints later
            // assigns a new dictionary to the actual field, so this one keeps the undisplaced
            // positions.
            _nodeToPointMapperOriginal = _nodeToPointMapperActual;
            _currentlyUserSelectedPoints = new Dictionary<Point3D, LabelsFactory>();
            if (PlePipeline.MainTables.HasData(TableName.Idents))
            {
                Idents = this.PlePipeline.MainTables[TableName.Idents];
            }

            // Added here because AddDistanceLabel indexes this layer directly and DrawLabels never
            // clears it.
            LayerLabels.Add(LayerType.DistanceMeasurement, new List<Label>());
        }

        #endregion Public Constructors

        #region Public Properties

        public PlePipeline PlePipeline { get; private set; }

        public Dictionary<LayerType, List<Label>> LayerLabels { get; set; }

        public DataTable Idents { get; private set; }

        #endregion Public Properties

        #region Public Methods
        public void DisplacePoints(double displacementFactor)
        {
            // Without displacement data the actual mapping and the point records are left
            // unchanged.
            if (this.PlePipeline.Displacements == null)
            {
                return;
            }

            _nodeToPointMapperActual = new Dictionary<int, NodeInfo>();
            // Only the point is recomputed; Features, HasRelatedNode and RelatedNode are carried
            // over from the original entry, so the feature lists are the same list objects.
            this._nodeToPointMapperOriginal.Each((val, index) =>
            {
                this._nodeToPointMapperActual.Add(val.Key, new NodeInfo
                {
                    Point = this.PlePipeline.Displacements.DisplacePoint(displacementFactor, val.Key, val.Value.Point),
                    Features = val.Value.Features,
                    HasRelatedNode = val.Value.HasRelatedNode,
                    RelatedNode = val.Value.RelatedNode
                });
            });

            // Rebuilding the records creates new PointLabelsInfo objects, so offsets stored by
            // MemorizeLabelOffsetForPoint are reset to zero and the keys become the rounded
            // displaced points.
            InitializePointInfo();

        }

        public void DefineLabelInfo()
        {
            if (this.Idents != null)
            {
                // Groups the table rows by their Node column, so each node number maps to all
                // IDENT values of its rows in table order.
                _nodeIdents = this.Idents.AsEnumerable().GroupBy(r => r["Node"].GetInt()).ToDictionary(g => g.Key, g => g.ToList().Select(r => r["IDENT"].ToString()).ToList());

                InitializePointInfo();

                if (_nodeIdents.Any())
                {
                    // A second call throws, because Dictionary.Add meets the layer keys already
                    // added by the first call.
                    this.LayerLabels.Add(LayerType.Idents, new List<Label>());
                }
                
                this.LayerLabels.Add(LayerType.NodeNumbers, new List<Label>());
                this.LayerLabels.Add(LayerType.PolygonPoints, new List<Label>());
            }
            // The PolygonPoints layer exists only when Idents is present, while DrawLabels writes
            // into it whenever that layer is turned on.
            this.LayerLabels.Add(LayerType.ElementInformation, new List<Label>());
        }

        public void DrawLabels(HashSet<LayerType> turnedOnfeatures, bool nodesOn)
        {
            // User-driven layers (element information and distance measurements) survive a redraw;
            // every other layer is rebuilt from scratch.
            foreach (var keyvaluepair in LayerLabels.Where(kvp => kvp.Key != LayerType.ElementInformation && kvp.Key != LayerType.DistanceMeasurement))
            {
                keyvaluepair.Value.Clear();
            }

            if (this.Idents != null)
            {
                // Needs DefineLabelInfo to have run first, since the private overload reads
                // _importantPoints.
                DrawLabels(nodesOn, turnedOnfeatures);
            }

            if (turnedOnfeatures.Contains(LayerType.PolygonPoints))
            {
                DrawPolygonPointLabels();
            }
        }

        public void ToggleUserSelectedLabel(string info, Point3D point3D, int elementNr)
        {
            if (_currentlyUserSelectedPoints.ContainsKey(point3D))
            {
                _currentlyUserSelectedPoints.Remove(point3D);
                // Distance below Double.Epsilon amounts to an exact anchor match; only the first
                // matching label is removed, even if CreateMiddleElementLabel produced more than
                // one.
                var indxMinDist = LayerLabels[LayerType.ElementInformation].FindIndex(l => l.AnchorPoint.DistanceTo(point3D.ToEyeshotPoint()) < Double.Epsilon);
                if (indxMinDist >= 0)
                {
                    LayerLabels[LayerType.ElementInformation].RemoveAt(indxMinDist);
                }
            }
            else
            {
                // One info text per point; the element number is what
                // GetElementNumbersWithUserSelectedLabel reports later.
                var lf = new LabelsFactory(point3D, new List<string> { info }, LabelType.Other) { ElementNumber = elementNr};
                _currentlyUserSelectedPoints.Add(point3D, lf);

                LayerLabels[LayerType.ElementInformation].AddRange(lf.CreateMiddleElementLabel());
            }
        }

        public IEnumerable<Label> AddDistanceLabel(string info, Point3D p1, Point3D p2)
        {
            // The text sits at the midpoint and is shifted by a 2D offset of (0, 50); for p1 =
            // (0,0,0) and p2 = (2,4,6) it is anchored at (1,2,3).
            var distCont = new LeaderAndTextWithoutLeader(new devDept.Geometry.Point3D((p1.X + p2.X)/2, (p1.Y + p2.Y)/2, (p1.Z + p2.Z)/2), info, new Font(Constants.CommonFont, 8), Color.Black, new devDept.Geometry.Vector2D(0, 50));
            // Each endpoint gets a leader with empty text that refers to the shared text label, so
            // the two leaders point from the endpoints to it.
            var d1 = new DistanceLeader(p1.ToEyeshotPoint(), "", new Font(Constants.CommonFont, 8), Color.Black, distCont);
            var d2 = new DistanceLeader(p2.ToEyeshotPoint(), "", new Font(Constants.CommonFont, 8), Color.Black, distCont);
            var res = new List<Label> {d1, d2, distCont};
            LayerLabels[LayerType.DistanceMeasurement].AddRange(res);
            return res;
        }

        public void UpdateUserSelectedLabel(string info, Point3D point3D, int elementNr)
        {
            // Does nothing for points that are not currently selected.
            if (_currentlyUserSelectedPoints.ContainsKey(point3D))
            {
                var indxMinDist = LayerLabels[LayerType.ElementInformation].FindIndex(l => l.AnchorPoint.DistanceTo(point3D.ToEyeshotPoint()) < Double.Epsilon);
                if (indxMinDist >= 0)
                {
                    // The existing label must be a LeaderAndText, since its Offset is read through
                    // a cast so that a label the user moved keeps its position after the text
                    // changes.
                    var offset = ((LeaderAndText) LayerLabels[LayerType.ElementInformation][indxMinDist]).Offset;
                    LayerLabels[LayerType.ElementInformation].RemoveAt(indxMinDist);
                    // The dictionary entry still holds the factory created by
                    // ToggleUserSelectedLabel, so the reported element number stays the one given
                    // there.
                    var lf = new LabelsFactory(point3D, new List<string> { info }, LabelType.Other) { ElementNumber = elementNr};

                    foreach (LeaderAndText label in lf.CreateMiddleElementLabel())
                    {
                        label.Offset = offset;
                        LayerLabels[LayerType.ElementInformation].Add(label);
                    }
                }
            }
        }

        public IEnumerable<int> GetElementNumbersWithUserSelectedLabel()
        {
            List<int> res = new List<int>();
            foreach (var l in _currentlyUserSelectedPoints.Values)
            {
                // Entries with a zero or negative element number are left out.
                if(l.ElementNumber > 0)
                    res.Add(l.ElementNumber);
            }

            return res;

        }

        public void SwitchOffUserSelectedLabel(Point3D point3D)
        {
            if (_currentlyUserSelectedPoints.ContainsKey(point3D))
            {
                // Toggling an already selected point takes the removal branch, where the empty
                // text and element number 0 are unused.
                ToggleUserSelectedLabel("", point3D, 0);
            }
        }

        public IEnumerable<Label> GetLabelsWithAnchorPoint(devDept.Geometry.Point3D point3D)
        {
            var res = new List<Label>();
            foreach (var layer in LayerLabels.Values)
            {
                // Uses exact Equals on the anchor, unlike the epsilon comparison in the
                // user-selection methods.
                res.AddRange(layer.Where(l => l.AnchorPoint.Equals(point3D)));
            }

            return res;
        }

        public PointLabelsInfo GetPointLabelInfo(Point3D point3D)
        {
            if (_importantPoints == null) return null;
            // Lookup is exact, so the caller must pass the point already rounded as in
            // InitializePointInfo.
            if (_importantPoints.ContainsKey(point3D)) return _importantPoints[point3D];
            return null;
        }

        public void MemorizeLabelOffsetForPoint(Point3D point3D, int offsetX, int offsetY)
        {
            if (_importantPoints == null) return;
            if (_importantPoints.ContainsKey(point3D))
            {
                // Offsets accumulate and Y is subtracted: starting from (0,0), calls with (5,3)
                // and then (2,1) leave OffsetX 7 and OffsetY -4.
                _importantPoints[point3D].OffsetX += offsetX;
                _importantPoints[point3D].OffsetY -= offsetY;
            }
        }

        public void ForgetLabelOffsetForPoint(Point3D point3D)
        {
            if (_importantPoints == null) return;
            if (_importantPoints.ContainsKey(point3D))
            {
                _importantPoints[point3D].OffsetX = 0;
                _importantPoints[point3D].OffsetY = 0;
            }
        }

        public void ForgetLabelOffsets()
        {
            if (_importantPoints == null) return;
            foreach (var value in _importantPoints.Values)
            {
                value.OffsetX = 0;
                value.OffsetY = 0;
            }
        }

        public void SwitchOffAllUserSelectedLabels()
        {
            if (_currentlyUserSelectedPoints.Count > 0)
            {
                var tempPoints = new Point3D[_currentlyUserSelectedPoints.Count];
                // Keys are copied first because each switch-off removes an entry, and removing
                // during enumeration of the dictionary would throw.
                _currentlyUserSelectedPoints.Keys.CopyTo(tempPoints, 0);
                foreach (var temppoint in tempPoints)
                {
                    SwitchOffUserSelectedLabel(temppoint);
                }
            }
        }
        #endregion Public Methods

        #region Private Methods

        private void InitPointNodeInfo()
        {
            this.PlePipeline.ElementData.Each((el, i) =>
            {
                // An external element that is not the first is placed at the end of the previous
                // element instead of its own start point.
                var point = el.ElementType == ElementType.External && i > 0 ? this.PlePipeline.ElementData[i - 1].EndPoint : el.StartPoint;
                _nodeToPointMapperActual.Add(el.Number, new NodeInfo() { Point = point });
                if (el.DetailedElementType == DetailedElementType.Bend)
                {
                    _nodeToPointMapperActual[el.Number].Features[LayerType.BendIndicators].Add(DetailedElementType.Bend.ToString());
                    LayerLabels.UpdateOrAdd(LayerType.BendIndicators, new List<Label>());
                }
                else if (i > 0 && el.Previous.DetailedElementType == DetailedElementType.Bend)
                {
                    _nodeToPointMapperActual[el.Number].Features[LayerType.BendIndicators].Add(DetailedElementType.Bend.ToString());
                }
            });

            // Adds a closing node, numbered one past the last element, at the last end point;
            // ElementData must hold at least one element, and that number must not already be a
            // key.
            _nodeToPointMapperActual.Add(this.PlePipeline.ElementData[this.PlePipeline.ElementData.Length - 1].Number + 1, new NodeInfo() { Point = this.PlePipeline.ElementData[this.PlePipeline.ElementData.Length - 1].EndPoint });

            AddPipelineConditionInfo();
        }

        private void InitializePointInfo()
        {
            _importantPoints = new Dictionary<Point3D, PointLabelsInfo>();
            // Only nodes with identifiers or at least one non-empty feature list become records.
            foreach (var nodeInfo in _nodeToPointMapperActual.Where(nodeInfo => _nodeIdents.ContainsKey(nodeInfo.Key) || nodeInfo.Value.Features.Any(f => f.Value.Count > 0)))
            {
                // Rounding merges nodes at the same position: nodes 10 and 11 at one rounded point
                // give a single record with NodeIds [10, 11] and both sets of texts.
                var roundedPoint = nodeInfo.Value.Point.ToRounded(this.PlePipeline.PipelineInfo.RoundToFractionalDigits);
                if (!_importantPoints.ContainsKey(roundedPoint)) _importantPoints.Add(roundedPoint, new PointLabelsInfo());
                _importantPoints[roundedPoint].NodeIds.Add(nodeInfo.Key);
                if (nodeInfo.Value.HasRelatedNode) _importantPoints[roundedPoint].RelatedNodeIds.Add(nodeInfo.Value.RelatedNode);
                if (_nodeIdents.ContainsKey(nodeInfo.Key)) _importantPoints[roundedPoint].Labels.AddRange(_nodeIdents[nodeInfo.Key]);
                foreach (var feature in nodeInfo.Value.Features)
                {
                    _importantPoints[roundedPoint].AdditionalElements[feature.Key].AddRange(feature.Value);
                }
            }
        }

        private void AddPipelineConditionInfo()
        {
            foreach (var elementCondition in this.PlePipeline.ConditionsData.ConditionList)
            {
                // Maps the condition type to the layer it is drawn in; each NodeNr must already
                // exist in the mapping.
                var layerType = this.PlePipeline.ConditionsData.ConditionClassification[elementCondition.Type];
                _nodeToPointMapperActual[elementCondition.NodeNr].Features[layerType].Add(elementCondition.ToString());
                _nodeToPointMapperActual[elementCondition.NodeNr].HasRelatedNode = elementCondition.HasRelatedNode;
                // When several conditions hit one node, the related-node values of the last one
                // win.
                _nodeToPointMapperActual[elementCondition.NodeNr].RelatedNode = elementCondition.RelatedNodeNr;
                // Registers the layer so that DrawLabels clears and refills it.
                LayerLabels.UpdateOrAdd(layerType, new List<Label>());
            }
        }

        private void DrawLabels(bool nodesOn, HashSet<LayerType> turnedOnfeatures)
        {
            if (turnedOnfeatures != null && turnedOnfeatures.Contains(LayerType.Idents))
            {
                var labelsFactories = new List<LabelsFactory>(_importantPoints.Where(l => l.Value.Labels.Any()).Select(p => new LabelsFactory(p.Key, p.Value.Labels, LabelType.Ident, p.Value.OffsetX, p.Value.OffsetY)));
                // Passes the count of all node ids at the point, and true as the last argument for
                // every ident label.
                this.LayerLabels[LayerType.Idents].AddRange(labelsFactories.SelectMany(v => v.CreateLabels(_importantPoints[v.Point].CountAllNodeIds(), nodesOn, true)));
            }

            if (turnedOnfeatures != null)
            {
                // Node information is drawn when node numbers and idents are both on, or when any
                // stand-alone layer is on.
                if ((nodesOn && turnedOnfeatures.Contains(LayerType.Idents)) ||
                    Constants.StandAloneLabelTypes.Any(f => turnedOnfeatures.Contains(f)))
                {
                    AddNodeInfos(turnedOnfeatures, nodesOn);
                }
            }
        }

        private void DrawPolygonPointLabels()
        {
            var labelsFactories = new List<LabelsFactory>(this.PlePipeline.VisualisationAddIns.PolygonPointList.Where(p => !string.IsNullOrEmpty(p.Name)).Select(p => p.ToRounded()).GroupBy(g => g).Select(g => new LabelsFactory(g.Key, g.Select(el => el.Name).ToList(), LabelType.Polygon)));
            LayerLabels[LayerType.PolygonPoints].AddRange(labelsFactories.SelectMany(p => p.CreateLabels()));
        }

        private void AddNodeInfos(HashSet<LayerType> turnedOnfeatures, bool nodesOn)
        {
            // Starts as rejecting everything and is widened step by step.
            Predicate<PointLabelsInfo> filter = i => false;
            if (nodesOn && turnedOnfeatures.Contains(LayerType.Idents))
            {
                filter = i => i.Labels.Count > 0;
            }

            if (Constants.StandAloneLabelTypes.Any(turnedOnfeatures.Contains))
            {
                // Each enabled stand-alone layer is folded in through Or; with nodes on, Idents
                // off and one stand-alone layer X on, the result is false Or "has texts in X".
                filter = Constants.StandAloneLabelTypes.Where(turnedOnfeatures.Contains).Aggregate(filter, (Predicate<PointLabelsInfo> current, LayerType type) => current.Or(i => i.AdditionalElements[type].Any()));
            }
            var toRender = _importantPoints.Where(el => filter(el.Value)).ToDictionary(i => i.Key, i => i.Value);
            foreach (var val in toRender)
            {
                var labelsFactory = new LabelsFactory(val.Key, val.Value.NodeIds.Select(n => n.ToString(CultureInfo.InvariantCulture)).ToList(),
                    val.Value.RelatedNodeIds.Select(n => n.ToString(CultureInfo.InvariantCulture)).ToList(),
                    LabelType.Other,
                    SelectAdditionalElements(val.Value.AdditionalElements, turnedOnfeatures).ToList(),
                    val.Value.OffsetX, val.Value.OffsetY);

                // True when the Idents layer is off or the point has no identifiers, so points
                // whose identifiers are already drawn pass false.
                bool nodeOnOnlyAddTexts = !turnedOnfeatures.Contains(LayerType.Idents) || !val.Value.Labels.Any(); // IdentLayer ist draussen...
                this.LayerLabels[LayerType.NodeNumbers].AddRange(labelsFactory.CreateLabels(_importantPoints[labelsFactory.Point].CountAllTexts(), nodesOn, nodeOnOnlyAddTexts));
            }
            
        }

        private static IEnumerable<string> SelectAdditionalElements(Dictionary<LayerType, List<string>> additionalElements, HashSet<LayerType> subset)
        {
            var res = new List<string>();
            // Only layers in the subset contribute, taken in the dictionary's key order.
            foreach (var el in additionalElements.Keys.Where(subset.Contains))
            {
                res.AddRange(additionalElements[el]);
            }

            return res;
        }

        #endregion Private Methods
    }
}

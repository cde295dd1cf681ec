/*
 * Builds the helper indicator entities drawn around a pipeline model and stores them in the
 * pipeline's LayerEntities, one entry per LayerType. AddElements fills the layers once, in this
 * order: direction arrow, centerline, ground and water profiles, elastic rings, bend paths, weak
 * rings, polygon lines and settlements. Displace later rebuilds only the weak, elastic and
 * settlement layers with a displacement factor. Those three builders, and the centerline, remove
 * their existing key before adding a new one. Builders that read a main table return early when
 * that table has no data.
 */
using System.Collections.Generic;
using System.Data;
using System.Linq;
using devDept.Eyeshot.Entities;
using devDept.Geometry;
using IxviLin.Common.Core.Entities;
using IxviLin.Common.Core.Extensions;
using IxviLin.Common.Visualisation3d.Core;
using IxviLin.Common.Visualisation3d.Core.Enums;
using IxviLin.Common.Visualisation3d.Core.Extensions;
using IxviLin.Common.Visualisation3d.Core.Mappers;
using IxviLin.Common.Visualisation3d.Eyeshot.Entities.Element;
using IxviLin.Common.Visualisation3d.Eyeshot.Extensions;
using ElementType = IxviLin.Common.DAL.TableName;
using Point3D = devDept.Geometry.Point3D;

namespace IxviLin.Common.Visualisation3d.Eyeshot.Entities.SupplementaryInfo
{
    public class VisualisationAddInsController
    {
        #region Fields
        /// <summary>
        /// Four quarter turns (0, 90, 180 and 270 degrees), so ConnectWithSurroundingLines places
        /// its four lines evenly around the tube.
        /// </summary>
        private const double Line1Angle = 0;
        private const double Line2Angle = System.Math.PI / 2;
        private const double Line3Angle = System.Math.PI;
        private const double Line4Angle = System.Math.PI + System.Math.PI / 2;

        private readonly PlePipeline _pipeline;
        #endregion

        #region Properties
        /// <summary>
        /// Set by AddPolygonPoints to every parsed shape point, end points included; it is left
        /// unchanged when there is no ShapeP data, no points, or parsing throws.
        /// </summary>
        public List<IxviLin.Common.Core.Entities.Point3D> PolygonPointList { get; set; }
        #endregion

        #region Constructors

        public VisualisationAddInsController(PlePipeline pipeline)
        {
            _pipeline = pipeline;
        }
        #endregion


        internal void AddElements()
        {
            DefinePipelineDirectionArrow();
            DefinePipelineCenterline();
            DefineAllProfilesBetweenNodes();

            AddElastics();
            AddBends();
            // The initial build passes a factor of zero; AddSettlements turns zero into 1, while
            // AddWeaks hands zero straight to DisplacePoint.
            AddWeaks(0);
            AddPolygonPoints();
            AddSettlements(0);
        }

        private void AddSettlements(double displacementFactor)
        {
            if (!_pipeline.MainTables.HasData((ElementType.Settlements)))
                return;

            // Removing first lets Displace call this again without a duplicate layer key.
            if (_pipeline.LayerEntities.ContainsKey(LayerType.Settlements))
                _pipeline.LayerEntities.Remove(LayerType.Settlements);

            // A zero factor, as in the initial call from AddElements, is treated as 1, so
            // settlements are always drawn with a non-zero factor.
            if (displacementFactor.AreEpsEqual(0))
                displacementFactor = 1;

            var settlementToDraw = new SettlementsBetweenNodes(_pipeline.ElementData, _pipeline.MainTables[ElementType.Settlements],
                displacementFactor, _pipeline.NodeOffset);

            // With an empty profile the layer stays absent, since the old entry was already
            // removed.
            if (settlementToDraw.Profile.Any())
                _pipeline.LayerEntities.Add(LayerType.Settlements, settlementToDraw.Profile);
        }

        private void AddPolygonPoints()
        {
            if (!_pipeline.MainTables.HasData(ElementType.ShapeP))
                return;
            try
            {
                var shapePointsTable = _pipeline.MainTables[ElementType.ShapeP];
                var pipelineOrigin = _pipeline.OriginPoint;
                var polygonPoints = shapePointsTable.Rows2ShapeInfoPoints(pipelineOrigin);
                
                if (polygonPoints.Any())
                {
                    var entities = new List<Entity>();
                    // Walks consecutive pairs, so the last point is only ever a line end. A point
                    // flagged IsEndPoint closes its polygon, so no line runs from it to the next
                    // point. For A, B(end), C, D this draws A-B and C-D only.
                    for (int i = 0; i < polygonPoints.Length - 1; i++)
                    {
                        var p1 = polygonPoints[i];
                        var p2 = polygonPoints[i + 1];
                        if (!p1.IsEndPoint)
                        {
                            entities.Add(new Line(p1.ToEyeshotPoint(), p2.ToEyeshotPoint())
                            {
                                Selectable = false,
                                ColorMethod = colorMethodType.byLayer,
                                LineWeightMethod = colorMethodType.byLayer,
                            });
                        }
                    }

                    // Added whenever any point exists, so a single point gives a layer with no
                    // lines. This uses Add without removing first, so the layer must not already
                    // exist.
                    _pipeline.LayerEntities.Add(LayerType.PolygonPoints, entities);

                    PolygonPointList = polygonPoints.ToList();
                }
            }
            catch (System.Exception e)
            {
                // Any exception skips the whole polygon layer and only shows a warning; nothing
                // from this method is added.
                UI.Messages.WarnMsg(@"Certain features are skipped due to the erroneous data");
            }
        }

        private void AddBends()
        {
            if (!_pipeline.MainTables.HasData(ElementType.ShapeB))
                return;

            try
            {
                var shapeInfoPointsTable = _pipeline.MainTables[ElementType.ShapeB];
                var shapePointsTable = _pipeline.MainTables[ElementType.ShapeP];
                var originPoint = _pipeline.OriginPoint;


                // Each item from Rows2ShapeInfoPoints holds three points, passed to ShapeInfo in
                // the order 1, 2, 0. Only items where IsBend holds become a three-point path
                // start, middle, end.
                var bends = shapeInfoPointsTable
                    .Rows2ShapeInfoPoints(shapePointsTable, originPoint)
                    .Select(el => new ShapeInfo(el[1], el[2], el[0]))
                    .ToList()
                    .Where(i => i.IsBend())
                    .Select(shapeInfo => new LinearPath(new[]
                        {shapeInfo.StartPoint.ToEyeshotPoint(), shapeInfo.MiddlePoint.ToEyeshotPoint(), shapeInfo.EndPoint.ToEyeshotPoint()}) {Selectable = false})
                    .Cast<Entity>()
                    .ToList();
                    
                // Like the polygon layer, this uses Add, so the bend layer must not already exist.
                if (bends.Any())
                {
                    _pipeline.LayerEntities.Add(LayerType.BendIndicators, bends);
                }
            }
            catch (System.Exception e)
            {
                UI.Messages.WarnMsg(@"Certain features are skipped due to the erroneous data");
            }
        }

        private void AddWeaks(double displacementFactor)
        {
            if (_pipeline.LayerEntities.ContainsKey(LayerType.WeakElements))
                _pipeline.LayerEntities.Remove(LayerType.WeakElements);

            var weakLines = new List<Entity>();
            
            //get all weaks from pipe elements
            var allWeaks = _pipeline.ElementData.Where(el => el.DetailedElementType == DetailedElementType.Weak).ToList();
            allWeaks.ForEach(w =>
            {
                // First needs mesh elements numbered one below and one above each weak element;
                // without them it throws, and nothing here catches that.
                var thisWeaksPair = _pipeline.PipelineAsMesh.Elements.First(el => el.ElementData.Number == w.Number - 1);
                var nextWeaksPair = _pipeline.PipelineAsMesh.Elements.First(el => el.ElementData.Number == w.Number + 1);
                
                //Try to create indicator, but only, if displaced points are different
               var thisStartdPoint = thisWeaksPair.ElementData.EndPoint;
               var nextEndPoint = nextWeaksPair.ElementData.StartPoint;

                // The previous element's end is displaced with the weak element's number, and the
                // next element's start with number + 1.
                if (_pipeline.Displacements != null)
                {
                    thisStartdPoint = _pipeline.Displacements.DisplacePoint(displacementFactor, w.Number, thisStartdPoint);
                    nextEndPoint = _pipeline.Displacements.DisplacePoint(displacementFactor, w.Number+1, nextEndPoint);
                }

                // The test compares the mesh's EndPointE and StartPointE, not the displaced points
                // computed above. The displaced points are used only for drawing. Each weak with
                // differing points adds four lines.
                if (thisWeaksPair.EndPointE != nextWeaksPair.StartPointE)
                {
                    weakLines.AddRange(ConnectWithSurroundingLines(
                        thisStartdPoint.ToEyeshotPoint(), thisWeaksPair.ElementData.Radius,
                        nextEndPoint.ToEyeshotPoint(), nextWeaksPair.ElementData.Radius));
                }
            });

            // The layer is added whenever weak elements exist, even if no pair passed the test and
            // weakLines is empty.
            if (allWeaks.Any())
            {
                _pipeline.LayerEntities.Add(LayerType.WeakElements, weakLines);
            }
        }

        private void AddElastics()
        {
            if (_pipeline.LayerEntities.ContainsKey(LayerType.ElasticElements))
                _pipeline.LayerEntities.Remove(LayerType.ElasticElements);
            
            var elasticLines = new List<Entity>();

            //get all elastics from pipe-as-a-mesh
            //they have all necessary information: bottom of SpringElement 
            //and appropriate plane with the given center of the spring
            var allElastics = _pipeline.PipelineAsMesh.Elements.Where(el => el.ElementData.DetailedElementType == DetailedElementType.Elas).ToList();
            allElastics.ForEach(w =>
            {
                // Spans each elastic element from its begin plane origin to its end plane origin,
                // using the same radius at both ends.
                elasticLines.AddRange(ConnectWithSurroundingLines(w.CurrentPlaneBegin.Origin, w.ElementData.Radius, w.CurrentPlaneEnd.Origin));
            });

            if (allElastics.Any())
            {
                _pipeline.LayerEntities.Add(LayerType.ElasticElements, elasticLines);
            }
        }

        /// <summary>
        /// Same-radius convenience overload that forwards startRadius as the end radius.
        /// </summary>
        private static IEnumerable<Entity> ConnectWithSurroundingLines(Point3D startPoint, double startRadius, Point3D endPoint)
        {
            return ConnectWithSurroundingLines(startPoint, startRadius, endPoint, startRadius);
        }

        /// <summary>
        /// Yields four lines joining matching quarter points on two circles, one around each end.
        /// The circles' radii are the end radii scaled by Constants.IndicatorsDeltaRadius. Unequal
        /// radii give lines that taper from one end to the other.
        /// </summary>
        private static IEnumerable<Entity> ConnectWithSurroundingLines(Point3D startPoint, double startRadius, Point3D endPoint, double endRadius)
        {
            var lineOrientation = new Vector3D(startPoint, endPoint);
            lineOrientation.Normalize();
            //use plane of the line
            var drawPlane = new Plane(lineOrientation);
            var startCircle = new devDept.Eyeshot.Entities.Circle(drawPlane, startPoint, startRadius * Constants.IndicatorsDeltaRadius);
            var endCircle = new devDept.Eyeshot.Entities.Circle(drawPlane, endPoint, endRadius * Constants.IndicatorsDeltaRadius);
            {
                // PointAt takes the angle in radians. Using the same angle on both circles keeps
                // each line on one side of the tube.
                var line = new Line(startCircle.PointAt(Line1Angle), endCircle.PointAt(Line1Angle)) { Selectable = false };
                yield return line;
            }
            {
                var line = new Line(startCircle.PointAt(Line2Angle), endCircle.PointAt(Line2Angle)) { Selectable = false };
                yield return line;
            }
            {
                var line = new Line(startCircle.PointAt(Line3Angle), endCircle.PointAt(Line3Angle)) { Selectable = false };
                yield return line;
            }
            {
                var line = new Line(startCircle.PointAt(Line4Angle), endCircle.PointAt(Line4Angle)) { Selectable = false };
                yield return line;
            }
        }
        private void DefineAllProfilesBetweenNodes()
        {
            if( !_pipeline.MainTables.HasData(ElementType.Nodes))
                return;

            // The profiles get the Z of the pipeline origin and the node offset, along with the
            // element data and the Nodes table.
            var profileToDraw = new ProfilesBetweenNodes(_pipeline.ElementData, _pipeline.MainTables[ElementType.Nodes], _pipeline.OriginPoint.Z, _pipeline.NodeOffset);

            if (profileToDraw.GroundProfile.Any())
                _pipeline.LayerEntities.Add(LayerType.GroundLevel, profileToDraw.GroundProfile);

            if(profileToDraw.WaterProfile.Any())
                _pipeline.LayerEntities.Add(LayerType.WaterLevel, profileToDraw.WaterProfile);
        }
        private void DefinePipelineDirectionArrow()
        {
            // At least two elements are required, although only the first element's start, end and
            // diameter shape the arrow.
            if (_pipeline.ElementData.Length < 2)
                return;

            _pipeline.LayerEntities.Add(LayerType.DirectionArrow, new List<Entity> {
                GetPipelineDirectionArrow(_pipeline.ElementData[0].StartPoint.ToEyeshotPoint(),
                    _pipeline.ElementData[0].EndPoint.ToEyeshotPoint(),
                    _pipeline.ElementData[0].Diameter)
            });
        }
        private void DefinePipelineCenterline()
        {
            // Unlike the other one-time layers, the centerline removes any old entry before
            // rebuilding.
            if (_pipeline.LayerEntities.ContainsKey(LayerType.Centerline))
                _pipeline.LayerEntities.Remove(LayerType.Centerline);

            var centerlineToDraw = new CenterlineBetweenNodes(_pipeline.PipelineAsMesh.Elements, _pipeline.Coloring.ColoringData, false);

            if (centerlineToDraw.Profile.Any())
                _pipeline.LayerEntities.Add(LayerType.Centerline, centerlineToDraw.Profile);
        }

        /// <summary>
        /// Rebuilds only the layers that depend on displacement; the arrow, centerline, profiles,
        /// bends and polygon lines keep their first-built entities.
        /// </summary>
        public void Displace(double displacementfactor)
        {
            AddWeaks(displacementfactor);
            AddElastics();
            AddSettlements(displacementfactor);
        }

        [System.CLSCompliant(false)]
        public static Entity GetPipelineDirectionArrow(Point3D beginPoint, Point3D endPoint, double diam)
        {
            // Scaled to seven diameters; it is used only for the final shift, e.g. diam 0.4 gives
            // a vector 2.8 long along the first element.
            var dir = Vector3D.Subtract(endPoint, beginPoint);
            dir.Normalize();
            dir *= 7 * diam;

            var tra = new Transformation();
            // Arrow sized from the diameter: stem radius diam/8, stem length 2·diam, head radius
            // diam/2, head length 2·diam, 32 slices.
            var arrow = Mesh.CreateArrow(diam / 8, 2 * diam, diam / 2, 2 * diam, 32, Mesh.natureType.RichSmooth);
            arrow.ColorMethod = colorMethodType.byEntity;
            arrow.Color = System.Drawing.Color.Black;
            tra.Identity();
            // Maps the XY plane onto a plane through beginPoint whose first axis runs along the
            // segment. The second axis is AxisZ, unless the direction is exactly parallel or
            // antiparallel to Z, where AxisY is used because Z could not define the plane.
            tra.Rotation(Plane.XY,
                Vector3D.AngleBetween(dir, Vector3D.AxisZ) < double.Epsilon || System.Math.Abs(Vector3D.AngleBetween(dir, Vector3D.AxisZ) - System.Math.PI) < double.Epsilon
                    ? new Plane(beginPoint, new Vector3D(endPoint.X - beginPoint.X, endPoint.Y - beginPoint.Y, endPoint.Z - beginPoint.Z), Vector3D.AxisY)
                    : new Plane(beginPoint, new Vector3D(endPoint.X - beginPoint.X, endPoint.Y - beginPoint.Y, endPoint.Z - beginPoint.Z), Vector3D.AxisZ));
            arrow.TransformBy(tra);

            tra = new Transformation();
            tra.Identity();
            // Shifts the arrow back along the segment direction by seven diameters, so it sits
            // before the pipeline start.
            tra.Translation(-dir.X, -dir.Y, -dir.Z);
            arrow.TransformBy(tra);
            
            arrow.Selectable = false;

            return arrow;
        }
    }
}

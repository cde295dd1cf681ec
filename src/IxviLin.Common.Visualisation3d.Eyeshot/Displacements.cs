using System.Collections.Generic;
using System.Linq;
using IxviLin.Common.Core.Entities;
using IxviLin.Common.Visualisation3d.Core.Entities;
using IxviLin.Common.Visualisation3d.Core.Enums;
using IxviLin.Common.Visualisation3d.Eyeshot.Entities.SupplementaryInfo;
using PipelineCorrection = IxviLin.Common.Visualisation3d.Eyeshot.Entities.PipelineCorrections.PipelineCorrection;

namespace IxviLin.Common.Visualisation3d.Eyeshot.Entities;

/// <summary>
/// Moves the pipeline's nodes by the displacement table times a factor, always from the
/// undisplaced positions, and draws the undisplaced pipeline and centerline beside it.
/// </summary>
public class Displacements
{
    private readonly PlePipeline _pipeline;
    private readonly PipelineAsMesh _undisplaced;
    private readonly Dictionary<int, DisplacementData> _byNode;
    private readonly Dictionary<BasicElementData, Point3D[]> _originalPoints;
    private readonly Dictionary<BasicElementData, double> _originalLengths;

    public Displacements(PlePipeline pipeline, PipelineAsMesh undisplaced, IList<DisplacementData> displacements)
    {
        _pipeline = pipeline;
        _undisplaced = undisplaced;
        _byNode = displacements.GroupBy(d => d.NodeNr).ToDictionary(g => g.Key, g => g.First());
        _originalPoints = undisplaced.ElementsInfo.ToDictionary(el => el, el => new[] { el.StartPoint, el.EndPoint });
        _originalLengths = undisplaced.ElementsInfo.ToDictionary(el => el, el => el.Length);
    }

    public void DefineUndisplacedPipeline()
    {
        MoveNodes(0);
        _undisplaced.CreatePipeline();
        _pipeline.LayerEntities[LayerType.UndisplacedPipeline] = _undisplaced.GetEntitities().ToList();
    }

    public void DefineUndisplacedCenterline()
    {
        _pipeline.LayerEntities[LayerType.UndisplacedCenterline] = new CenterlineBetweenNodes(_undisplaced.ElementsInfo, true).Profile;
    }

    /// <summary>
    /// Rebuilds every element between its displaced nodes (element n runs from node n to n + 1),
    /// with its caps and sleeping-bend joints, and the main and centerline layers from them.
    /// </summary>
    public void Displace(double factor)
    {
        MoveNodes(factor);
        foreach (var element in _pipeline.PipelineAsMesh.Elements)
        {
            element.ElementData = element.ElementData;
            element.DisplacementStart = _byNode.TryGetValue(element.ElementData.Number, out var start) ? start : null;
            element.DisplacementEnd = _byNode.TryGetValue(element.ElementData.Number + 1, out var end) ? end : null;
            element.DiameterJumpFix.Clear();
            element.Define();
        }
        PipelineCorrection.PerformCorrections(_pipeline.PipelineAsMesh);
        _pipeline.LayerEntities[LayerType.Elements] = _pipeline.PipelineAsMesh.GetEntitities().ToList();
        _pipeline.LayerEntities[LayerType.Centerline] = new CenterlineBetweenNodes(_pipeline.PipelineAsMesh.Elements, _pipeline.Coloring.ColoringData, false).Profile;
    }

    /// <summary>
    /// The point moved by factor times the node's translation; a node without a row stays put.
    /// </summary>
    public Point3D DisplacePoint(double factor, int nodeNr, Point3D point)
    {
        if (!_byNode.TryGetValue(nodeNr, out var d))
        {
            return point;
        }
        return new Point3D(point.X + factor * (d.TranslationX ?? 0), point.Y + factor * (d.TranslationY ?? 0), point.Z + factor * (d.TranslationZ ?? 0));
    }

    /// <summary>
    /// Lengths stretch with the distance between the element's nodes.
    /// </summary>
    private void MoveNodes(double factor)
    {
        foreach (var pair in _originalPoints)
        {
            pair.Key.StartPoint = DisplacePoint(factor, pair.Key.Number, pair.Value[0]);
            pair.Key.EndPoint = DisplacePoint(factor, pair.Key.Number + 1, pair.Value[1]);
            var chord = Distance(pair.Value[0], pair.Value[1]);
            pair.Key.Length = chord > 0 ? _originalLengths[pair.Key] * Distance(pair.Key.StartPoint, pair.Key.EndPoint) / chord : _originalLengths[pair.Key];
        }
    }

    private static double Distance(Point3D a, Point3D b) => System.Math.Sqrt((a.X - b.X) * (a.X - b.X) + (a.Y - b.Y) * (a.Y - b.Y) + (a.Z - b.Z) * (a.Z - b.Z));
}

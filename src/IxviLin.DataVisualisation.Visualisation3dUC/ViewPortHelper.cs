using System;
using System.Collections.Generic;
using System.Linq;
using devDept.Eyeshot;
using devDept.Eyeshot.Labels;
using IxviLin.Common.Visualisation3d.Core.Enums;
using IxviLin.Common.Visualisation3d.Eyeshot.Entities;

namespace IxviLin.DataVisualisation.Visualisation3dUC;

/// <summary>
/// Puts the pipeline's layers into the viewport: one viewport layer per LayerType, named after it,
/// holding that type's entities.
/// </summary>
internal static class ViewPortHelper
{
    public static void AddEntitiesToViewport(PlePipeline pipeline, Model viewport)
    {
        foreach (var layerType in pipeline.LayerEntities.Keys.ToList())
        {
            AddLayerWithEntitites(pipeline, viewport, new Layer(layerType.ToString()));
        }
    }

    /// <summary>
    /// A layer already in the viewport keeps its colour and visibility; only its entities are
    /// reloaded.
    /// </summary>
    public static void AddLayerWithEntitites(PlePipeline pipeline, Model viewport, Layer layer)
    {
        if (!viewport.Layers.Contains(layer.Name))
        {
            viewport.Layers.Add(layer);
        }
        ReloadLayerEntities(pipeline, viewport, (LayerType)Enum.Parse(typeof(LayerType), layer.Name));
    }

    public static void AddElementDiameterFixes(PlePipeline pipeline, Model viewport)
    {
        AddLayerWithEntitites(pipeline, viewport, new Layer(LayerType.ElementDiameterFixes.ToString()));
    }

    /// <summary>
    /// Replaces the entities of a layer the viewport has by the pipeline's current ones for that
    /// type; a layer the viewport lacks is left alone.
    /// </summary>
    public static void ReloadLayerEntities(PlePipeline pipeline, Model viewport, LayerType layerType)
    {
        var name = layerType.ToString();
        if (!viewport.Layers.Contains(name))
        {
            return;
        }
        viewport.Entities.RemoveAll(e => e.LayerName == name);
        if (pipeline.LayerEntities.TryGetValue(layerType, out var entities))
        {
            viewport.Entities.AddRange(entities, name);
        }
    }

    /// <summary>
    /// Eyeshot picks (mouse over, drag, context menu) only selectable labels, and labels built
    /// elsewhere may come unselectable: every label going into the viewport is made selectable.
    /// </summary>
    public static void EyeshotBug7092Workaround(PlePipeline pipeline)
    {
        foreach (var labels in pipeline.Labels.LayerLabels.Values)
        {
            EyeshotBug7092Workaround(labels);
        }
    }

    public static void EyeshotBug7092Workaround(IEnumerable<Label> labels)
    {
        foreach (var label in labels)
        {
            label.Selectable = true;
        }
    }
}

/*
 * Keeps a pipeline's mesh and centerline colours in step with a coloring table. Each public method
 * first updates the shared ColoringInfo, setting values, clearing them or adjusting ranges, then
 * calls ApplyToElements, which pushes values and colours onto every meshed element and can rebuild
 * the centerline layer. The order matters: applying reads only what ColoringInfo holds at that
 * moment.
 */
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using IxviLin.Common.Visualisation3d.Core;
using IxviLin.Common.Visualisation3d.Core.Coloring;
using IxviLin.Common.Visualisation3d.Core.Entities;
using IxviLin.Common.Visualisation3d.Core.Enums;
using IxviLin.Common.Visualisation3d.Eyeshot.Entities.SupplementaryInfo;

namespace IxviLin.Common.Visualisation3d.Eyeshot.Entities.Coloring;

/// <summary>
/// Colours a pipeline's elements by the values of a table column through the gradient picker.
/// </summary>
public class ColoringController
{
    private readonly PlePipeline _pipeline;
    private readonly int _pointsPerCircle;

    public ColoringController(PlePipeline pipeline, ColoringInputData inputData, GradientColorPicker colorPicker, int pointsPerCircle)
    {
        _pipeline = pipeline;
        _pointsPerCircle = pointsPerCircle;
        ColoringData = new ColoringInfo(colorPicker);
        // Null input passes null values and an empty description rather than throwing; nothing
        // reaches the mesh until a public method runs.
        ColoringData.SetValues(inputData?.GetValues(pointsPerCircle), inputData?.Description ?? new DataDescription());
    }

    public ColoringInfo ColoringData { get; private set; }

    /// <summary>
    /// Colours every element by the input's values; updateCenterline also recolours the centerline
    /// by each element's largest value.
    /// </summary>
    public void ColorPipeline(ColoringInputData inputData, bool updateCenterline)
    {
        // Unlike the constructor, null input throws here, since GetValues is called on it
        // directly.
        ColoringData.SetValues(inputData.GetValues(_pointsPerCircle), inputData.Description);
        ApplyToElements(updateCenterline);
    }

    /// <summary>
    /// Back to the plain pipe colour.
    /// </summary>
    public void UncolorPipeline(ColoringInputData inputData, bool updateCenterline)
    {
        // Null values make ApplyToElements ignore colours, so elements fall back to the default
        // pipe colour.
        ColoringData.SetValues(null, inputData?.Description ?? new DataDescription());
        ApplyToElements(updateCenterline);
    }

    public void ReColorPipeline(double minValue, double maxValue, double? referenceValue, bool isStartFrom0)
    {
        ColoringData.AdjustColorRanges(minValue, maxValue, referenceValue, isStartFrom0);
        ApplyToElements(true);
    }

    private void ApplyToElements(bool updateCenterline)
    {
        var colors = ColoringData.Values == null ? null : ColoringData.Colors;
        foreach (var element in _pipeline.PipelineAsMesh.Elements.Where(el => el.ElementEntity != null))
        {
            var number = element.ElementData.Number;
            // A number without an entry gets null values and the lone default pipe colour; with
            // values for elements 1 and 2, element 3 is drawn plain.
            element.Values = colors != null && ColoringData.Values.ContainsKey(number) ? ColoringData.Values[number] : null;
            element.MeshElementColoring.ElementColors = colors != null && colors.ContainsKey(number) ? colors[number] : new List<Color> { Constants.DefaultPipeColor };
            element.MeshElementColoring.ApplyColoring();
        }

        if (updateCenterline && _pipeline.LayerEntities != null)
        {
            // Null ColoringInfo when uncoloured gives every segment the default centerline colour.
            _pipeline.LayerEntities[LayerType.Centerline] = new CenterlineBetweenNodes(_pipeline.PipelineAsMesh.Elements, colors != null ? ColoringData : null, false).Profile;
        }
    }
}

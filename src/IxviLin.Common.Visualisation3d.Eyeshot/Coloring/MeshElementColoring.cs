using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using devDept.Eyeshot.Entities;
using IxviLin.Common.Visualisation3d.Core;
using IxviLin.Common.Visualisation3d.Eyeshot.Entities.Element;

namespace IxviLin.Common.Visualisation3d.Eyeshot.Entities.Coloring;

/// <summary>
/// The colours of one element's mesh: the plain pipe colour in the simple schema, otherwise the
/// element's value colours.
/// </summary>
public class MeshElementColoring
{
    private const int TransparentAlpha = 30;
    private readonly ElementAsMeshEntity _element;
    private bool _transparent;

    public MeshElementColoring(List<Color> colors, bool isSimpleColoringSchema, ElementAsMeshEntity element)
    {
        ElementColors = colors;
        IsSimpleColoringSchema = isSimpleColoringSchema;
        _element = element;
    }

    /// <summary>
    /// Takes the colours the element is coloured with now.
    /// </summary>
    public MeshElementColoring(ElementAsMeshEntity element) : this(element.MeshElementColoring.ElementColors, false, element) { }

    public bool IsSimpleColoringSchema { get; private set; }

    public List<Color> ElementColors { get; set; }

    public void ApplyColoring()
    {
        var colors = IsSimpleColoringSchema ? new List<Color> { Constants.DefaultPipeColor } : ElementColors;
        MeshColoring.ColorAll((Mesh)_element.ElementEntity, _transparent ? colors.Select(c => Color.FromArgb(TransparentAlpha, c)).ToList() : colors);
    }

    public void SwitchToTransparentColoring(bool transparent)
    {
        _transparent = transparent;
        ApplyColoring();
    }
}

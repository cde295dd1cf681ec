/*
 * Turns a sequence of element data into Eyeshot mesh entities, one per element, and exposes them
 * for display. The constructors only store inputs and choose the coloring. CreatePipeline is the
 * only shown method that fills Elements, so it must run before GetEntitities or GetFixEntitities.
 * With a tabled coloring, each element's colors and values are looked up by element number;
 * otherwise elements are built uncolored and the simple-schema flag is passed on.
 */
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using devDept.Eyeshot.Entities;
using IxviLin.Common.Visualisation3d.Core;
using IxviLin.Common.Visualisation3d.Core.Coloring;
using IxviLin.Common.Visualisation3d.Core.Entities;
using IxviLin.Common.Visualisation3d.Eyeshot.Entities.Element;

namespace IxviLin.Common.Visualisation3d.Eyeshot.Entities;

public class PipelineAsMesh
{
    private readonly bool _applySimpleColoringSchema;
    private readonly int _pointsPerCircle;

    public IEnumerable<BasicElementData> ElementsInfo { get; set; }

    public bool ShowCurves { get; set; }

    public ColoringInfo ApplyColoring { get; private set; }

    public List<ElementAsMeshEntity> Elements { get; set; }

    /// <summary>
    /// Chains with simple coloring off and 144 points per circle.
    /// </summary>
    public PipelineAsMesh(IEnumerable<BasicElementData> elementsInfo, bool showCurves, ColoringInfo applyColoring) 
        : this(elementsInfo, showCurves, applyColoring, false, 144)
    {

    }

    public PipelineAsMesh(IEnumerable<BasicElementData> elementsInfo, bool showCurves, ColoringInfo applyColoring, bool applySimpleColoringSchema, int pointsPerCircle = 144)
        : this(elementsInfo, showCurves)
    {
        _applySimpleColoringSchema = applySimpleColoringSchema;
        _pointsPerCircle = pointsPerCircle;
        // A coloring without a table is discarded, so ElementAsMeshEntity falls back to the
        // uncolored path.
        if (applyColoring != null && applyColoring.Description.HasTable)
        {
            ApplyColoring = applyColoring;
            return;
        }
        ApplyColoring = null;
    }

    /// <summary>
    /// Used directly, this leaves _pointsPerCircle at 0 and ApplyColoring null.
    /// </summary>
    public PipelineAsMesh(IEnumerable<BasicElementData> elementsInfo, bool showCurves)
    {
        ElementsInfo = elementsInfo;
        ShowCurves = showCurves;
    }

    public System.Collections.Generic.IEnumerable<Entity> GetEntitities()
    {
        return Elements.Select(el => el.ElementEntity);
    }
    public System.Collections.Generic.IEnumerable<Entity> GetFixEntitities() {
        // Flattens the fix entities of every element whose DiameterJumpFix is non-null; elements
        // without one contribute nothing.
        return Elements.Where(el => el.DiameterJumpFix != null).SelectMany(el => el.DiameterJumpFix.Select(f => f.FixEntity));
    }

    public void CreatePipeline()
    {
        // ToList runs the lazy Select once, so each element's mesh is built a single time here
        // rather than on every enumeration.
        var elements = ElementsInfo.Select(ElementAsMeshEntity);
        Elements = elements.ToList();
    }

    private ElementAsMeshEntity ElementAsMeshEntity(BasicElementData d)
    {
        if (ApplyColoring != null)
        {
            // A null Colors map and a missing element number both yield a single default pipe
            // color; a missing Values entry yields null values.
            var colors = ApplyColoring.Colors == null ? new List<Color> { Constants.DefaultPipeColor } : 
                ApplyColoring.Colors.ContainsKey(d.Number) ? ApplyColoring.Colors[d.Number] : new List<Color>{ Constants.DefaultPipeColor };
            
            var values = ApplyColoring.Values == null ? null : (
                ApplyColoring.Values.ContainsKey(d.Number) ? ApplyColoring.Values[d.Number] : null);
                
            return new ElementAsMeshEntity(d, colors, values, _pointsPerCircle);
        }

        return new ElementAsMeshEntity(d, (List<Color>)null, (List<double?>)null, _applySimpleColoringSchema, _pointsPerCircle);
    }
}

/*
 * Scans the elements once for their bounding box and largest diameter, then picks a rounding
 * precision from the box's diagonal.
 */
using System.Collections.Generic;
using IxviLin.Common.Visualisation3d.Core.Entities;
using IxviLin.Common.Visualisation3d.Eyeshot.Entities.SupplementaryInfo;

namespace IxviLin.Common.Visualisation3d.Eyeshot.Entities;

public class PipelineInfo
{
    public BoundingBox BoundingBox { get; set; }

    public double MaxDiameter { get; set; }

    public int RoundToFractionalDigits { get; private set; }

    public PipelineInfo(IEnumerable<BasicElementData> elements)
    {
        BoundingBox = new BoundingBox();
        // Starting at 0 means an empty sequence gives 0, and only positive diameters can raise it.
        MaxDiameter = 0;

        foreach (var el in elements)
        {
            BoundingBox.Expand(el.StartPoint);
            BoundingBox.Expand(el.EndPoint);
            if (el.Diameter > MaxDiameter)
            {
                MaxDiameter = el.Diameter;
            }
        }

        RoundToFractionalDigits = 0;
        if (BoundingBox.Diagonal < 1e3)
        {
            RoundToFractionalDigits = 1;
        }

        // This runs after the 1e3 test so it can override it: a diagonal of 50 ends at 2 digits,
        // 500 at 1, and 5000 at 0.
        if (BoundingBox.Diagonal < 1e2)
        {
            RoundToFractionalDigits = 2;
        }
    }
}

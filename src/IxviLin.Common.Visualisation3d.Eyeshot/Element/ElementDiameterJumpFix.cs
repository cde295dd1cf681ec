using devDept.Eyeshot.Entities;
using IxviLin.Common.Visualisation3d.Core.Enums;

namespace IxviLin.Common.Visualisation3d.Eyeshot.Entities.Element;

/// <summary>
/// A cap closing an element's end ring at a diameter change or a closed end.
/// </summary>
public class ElementDiameterJumpFix
{
    [System.CLSCompliant(false)]
    public Entity FixEntity { get; set; }

    public ElementNode PositioNode { get; set; }
}

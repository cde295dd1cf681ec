/*
 * Toggle has no zero member, so its default value matches no named target, and ToggleResult uses
 * minus one for Error.
 */
namespace IxviLin.Common.SharedEntities.Enums
{
    public enum Toggle
    {
        Node = 1,
        Elem = 2,
        XP = 3,
        AXL = 4,
        AXLP = 5,
        Ident = 6
    }

    public enum ToggleResult { Error = -1, Unchanged = 0, Toggled = 1 }
}

/*
 * Vertical placement choices, with Center at zero as the default.
 */
namespace IxviLin.Common.SharedEntities.Enums
{
    public enum VerticalAlignment
    {
        Center = 0,
        Top = 1,
        Bottom = 2
    }
}

/*
 * Turns a detailed element type into an upper-case name and into the coarser ElementType that
 * BasicElementData keeps.
 */
namespace IxviLin.Common.Visualisation3d.Core.Enums
{
    public static class DetailedElementTypeExtensions
    {
        public static string GetName(this DetailedElementType type)
        {
            // Upper-cases the member name, so Bend gives "BEND".
            return type.ToString().ToUpperInvariant();
        }
        public static ElementType ToElementType(this DetailedElementType type)
        {
            switch (type)
            {
                case DetailedElementType.Weak:
                case DetailedElementType.Joint:
                    return ElementType.Weak;
                case DetailedElementType.Bend:
                case DetailedElementType.Elas:
                case DetailedElementType.Supb:
                case DetailedElementType.Supe:
                    return ElementType.Bend;
                // Every type not listed above maps to Normal.
                default:
                    return ElementType.Normal;
            }
        }
    }
}

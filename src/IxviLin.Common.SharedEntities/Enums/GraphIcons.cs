/*
 * Graph icon modes, with None at zero as the default and All highest.
 */
namespace IxviLin.Common.SharedEntities.Enums
{
    public enum GraphIcons
    {
        None = 0,
        AllZero = 1,
        OneValue = 2,
        All = 3
    }
}

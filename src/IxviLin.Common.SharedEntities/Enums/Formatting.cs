/*
 * Number formatting choices, with None at zero as the default value.
 */
namespace IxviLin.Common.SharedEntities.Enums
{
    public enum Formatting
    {
        None = 0,
        Scientific = 1,
        Engineering = 2
    }
}

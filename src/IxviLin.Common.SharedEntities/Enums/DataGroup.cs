/*
 * DataGroup values run from Material at three down to None at minus one.
 */
#nullable enable

namespace IxviLin.Common.SharedEntities.Enums
{
    public enum DataGroup
    {
        Material = 3,
        Predefined = 2,
        UserDefined = 1,
        Undefined = 0,
        None = -1
    }
}

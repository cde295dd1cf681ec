/*
 * Graph size presets coded zero to seven, with Default at zero, so an unset value selects it.
 */
namespace IxviLin.Common.SharedEntities.Enums
{
    public enum GraphSize
    {
        Default = 0,
        Screen = 1,
        WmfSize = 2,
        HalfWmfSize = 3,
        ClipboardSize = 4,
        A4Portrait = 5,
        A4Landscape = 6,
        Narrow = 7
    }
}

/*
 * Expiry modes run from None at four down to QuitOld at zero, so an unset value means QuitOld.
 */
namespace IxviLin.Common.SharedEntities.Enums
{
    public enum Expire
    {
        None = 4,
        WarnAll = 3,
        WarnOld = 2,
        QuitAll = 1,
        QuitOld = 0
    }
}

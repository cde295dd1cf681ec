/*
 * SumStatus codes rise from None at zero to Errors at six.
 */
namespace IxviLin.Common.SharedEntities.Enums
{
    public enum SumStatus
    {
        None = 0,
        Debugs = 1,
        Messages = 2,
        Infos = 3,
        Warnings = 4,
        Severes = 5,
        Errors = 6
    }
}

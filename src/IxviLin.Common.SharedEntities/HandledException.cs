/*
 * Serializable ApplicationException subclass that takes only a message and passes it to the base
 * exception.
 */
namespace IxviLin.Common.SharedEntities
{
    [System.Serializable]
    public class HandledException : System.ApplicationException
    {
        public HandledException(string message)
            : base(message)
        {
        }
    }
}

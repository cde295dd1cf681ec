using System;

namespace IxviLin.HardwareKey.Utility.Exceptions;

/// <summary>
/// The certified time of the key could not be updated (CmSetCertifiedTimeUpdate failed).
/// </summary>
public class ClockUpdateFailedException : ApplicationException
{
    public ClockUpdateFailedException(string message) : base(message) { }
}

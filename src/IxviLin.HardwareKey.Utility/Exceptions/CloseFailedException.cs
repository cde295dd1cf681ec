using System;

namespace IxviLin.HardwareKey.Utility.Exceptions;

/// <summary>
/// The key could not be released; DebugMessage carries the CodeMeter error.
/// </summary>
public class CloseFailedException : ApplicationException
{
    public CloseFailedException(string message, string debugMessage) : base(message) { DebugMessage = debugMessage; }

    public string DebugMessage { get; }
}

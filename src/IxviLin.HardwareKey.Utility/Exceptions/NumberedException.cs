using System;

namespace IxviLin.HardwareKey.Utility.Exceptions;

/// <summary>
/// A key failure with its CodeMeter error number (or a negative number of the program's own).
/// </summary>
public class NumberedException : ApplicationException
{
    public NumberedException(string message, int errorNumber) : base(message) { ErrorNumber = errorNumber; }

    public int ErrorNumber { get; }
}

using CodeMeter;

namespace IxviLin.HardwareKey.Utility;

/// <summary>
/// The handle of the locked licence; Nothing while no licence is held.
/// </summary>
public class Heartbeat
{
    public HCMSysEntry Handle { get; internal set; }
}

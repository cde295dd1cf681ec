using IxviLin.HardwareKey.Entities;

namespace IxviLin.HardwareKey.Utility;

/// <summary>
/// The CodeMeter settings and the key module the program runs with; KeyDeterminator fills both.
/// </summary>
public static class InstanceContainer
{
    public static CodeMeterSettings CodeMeterSettings { get; set; } = new CodeMeterSettings();

    public static KeyModule KeyModule { get; set; }
}

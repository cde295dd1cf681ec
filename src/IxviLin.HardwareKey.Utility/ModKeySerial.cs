using IxviLin.HardwareKey.Entities;

namespace IxviLin.HardwareKey.Utility;

/// <summary>
/// The text of a box serial, "BoxMask-SerialNumber" as DongleSerial writes it (e.g. "3-12345"),
/// and its parts back.
/// </summary>
public static class ModKeySerial
{
    public static string FullSerial(ushort boxMask, uint serialNumber) => new DongleSerial(boxMask, serialNumber).ToString();

    public static ushort GetBoxMask(string fullSerial) => ushort.Parse(fullSerial.Substring(0, fullSerial.IndexOf('-')));

    public static uint GetSerialNumber(string fullSerial) => uint.Parse(fullSerial.Substring(fullSerial.IndexOf('-') + 1));
}

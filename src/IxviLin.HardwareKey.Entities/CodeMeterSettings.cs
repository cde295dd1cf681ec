/*
 * Holds the settings for reaching and selecting a CodeMeter license: the address and port, the
 * key's box mask and serial, the firm, product and feature codes, the license kind and a network
 * number.
 */
using System;

namespace IxviLin.HardwareKey.Entities
{
    public enum LicenseType
    {
        Classic,
        Standard,
        Network
    }

    public class CodeMeterSettings
    {
        public string IpAddress { get; set; }
        public int Port { get; set; }
        public ushort BoxMask { get; set; }
        public uint SerialNumber { get; set; }
        public uint FirmCode { get; set; }
        public uint ProductCode { get; set; }
        public uint FeatureCode { get; set; }
        public LicenseType Type { get; set; }
        public int Network { get; set; }

        public string FullSerial()
        {
            // The box mask is printed as is and the serial is zero-padded to at least seven
            // digits, so mask 3 and serial 12345 give "3-0012345".
            return $"{BoxMask:0}-{SerialNumber:0000000}";
        }
    }
}

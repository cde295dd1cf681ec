// Stand-in for the CodeMeter runtime API (see README): the data types the program names. No box
// and no licence is ever found through this stand-in.
namespace CodeMeter
{
    public enum CmAccessOption { Local = 0, Lan = 1, LanLocal = 2 }

    public class CmBoxInfo
    {
        public ushort BoxMask { get; set; }
        public uint SerialNumber { get; set; }
    }

    public class CmTime
    {
        public ushort Year { get; set; }
        public ushort Month { get; set; }
        public ushort Day { get; set; }
    }

    public class CmEntryData
    {
        public uint Ctrl { get; set; }
        public byte[] Data { get; set; }
    }
}

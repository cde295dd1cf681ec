/*
 * Keeps usage statistics for a license: start, crash and manipulation counters, the last run time,
 * the total run time, the last unit counter, the program version, operating system info and
 * running flags. Serialize packs these fields into a byte array in a fixed order. Deserialize
 * reads them back from fixed offsets, so the field order and offsets in the two methods must
 * change together. IsEmpty starts true, and only a Deserialize that completes clears it.
 */
using System;
using IxviLin.Common.Utils;

namespace IxviLin.HardwareKey.Entities.LicenseInfo
{
    public class UsageData
    {
        //*************************************************************************
        // public properties
        //*************************************************************************
        public short StartCounter { get; private set; }
        public short CrashCounter { get; private set; }
        public short ManipulationCounter { get; private set; }
        public uint LastUnitCounter { get; set; }
        public DateTime LastRunned { get; private set; }
        public TimeSpan TotalRunTime { get; private set; }
        public Version ProgramVersion { get; set; }
        public OsInfo OpSystem { get; private set; }

        public bool IsKeyCorrupt { get; set; }

        public bool IsRunning { get; set; }
        public bool IsRunningExtreme { get; set; }

        public byte[] OriginalData { get; set; }
        public byte[] Data { get; set; }
        public bool IsEmpty { get; private set; }

        //*************************************************************************
        // Constructor
        //*************************************************************************
        public UsageData()
        {
            IsEmpty = true;
            OpSystem = new OsInfo();
            // The default Version is 0.0, with Build and Revision at -1. Serialize writes those -1
            // values as is, and Deserialize uses them to choose the shorter constructor.
            ProgramVersion = new Version();
        }

        //*************************************************************************
        // public Methods
        //*************************************************************************

        public void Add2TotalRunTime(TimeSpan timeToAdd)
        {
            TotalRunTime = TotalRunTime.Add(timeToAdd);
        }

        public void IncreaseStartCounter()
        {
            // The counters are shorts. In the default unchecked context, incrementing 32767 wraps
            // to -32768, and the wrapped value is what gets serialized.
            StartCounter++;
        }

        public void IncreaseCrashCounter()
        {
            CrashCounter++;
        }

        public void IncreaseManipulationCounter()
        {
            ManipulationCounter++;
        }

        public void LastRun2Now()
        {
            // This is local time. Only the ticks are serialized, so the DateTimeKind is lost on a
            // round trip and comes back as Unspecified.
            LastRunned = DateTime.Now;
        }

        public override string ToString()
        {
            if (IsEmpty)
            {
                return "No Usage Data";
            }

            return "Initialized Usage Data";
        }

        public byte[] Serialize()
        {
            var pos = 0;
            // The buffer is trimmed at the end to the bytes actually written. The fixed fields
            // take 43 bytes: three shorts (6), two longs (16), a uint (4), four ints (16) and a
            // bool (1). The OS bytes must therefore fit in the remaining 213, or CopyTo throws.
            var result = new byte[256];
            pos += CopySourceToData(result, BitConverter.GetBytes(StartCounter), pos);
            pos += CopySourceToData(result, BitConverter.GetBytes(CrashCounter), pos);
            pos += CopySourceToData(result, BitConverter.GetBytes(ManipulationCounter), pos);
            pos += CopySourceToData(result, BitConverter.GetBytes(LastRunned.Ticks), pos);
            pos += CopySourceToData(result, BitConverter.GetBytes(TotalRunTime.Ticks), pos);
            pos += CopySourceToData(result, BitConverter.GetBytes(LastUnitCounter), pos);
            pos += CopySourceToData(result, BitConverter.GetBytes(ProgramVersion.Major), pos);
            pos += CopySourceToData(result, BitConverter.GetBytes(ProgramVersion.Minor), pos);
            pos += CopySourceToData(result, BitConverter.GetBytes(ProgramVersion.Build), pos);
            pos += CopySourceToData(result, BitConverter.GetBytes(ProgramVersion.Revision), pos);
            pos += CopySourceToData(result, BitConverter.GetBytes(IsRunning), pos);
            pos += CopySourceToData(result, OpSystem.ToByteArray(), pos);

            Array.Resize(ref result, pos);
            return result;
        }

        public void Deserialize(byte[] data)
        {
            try
            {
                // The offsets mirror Serialize. The shorts are at 0, 2 and 4, the two tick values
                // at 6 and 14, the unit counter at 22 and the four version parts at 26, 30, 34 and
                // 38.
                StartCounter = BitConverter.ToInt16(data, 0);
                CrashCounter = BitConverter.ToInt16(data, 2);
                ManipulationCounter = BitConverter.ToInt16(data, 4);
                LastRunned = new DateTime(BitConverter.ToInt64(data, 6));
                TotalRunTime = new TimeSpan(BitConverter.ToInt64(data, 14));
                LastUnitCounter = BitConverter.ToUInt32(data, 22);
                var ver1 = BitConverter.ToInt32(data, 26);
                var ver2 = BitConverter.ToInt32(data, 30);
                var ver3 = BitConverter.ToInt32(data, 34);
                // A stored build or revision of -1 marks that part as absent. For example, 2, 1,
                // -1, -1 becomes version 2.1, and 2, 1, 5, -1 becomes 2.1.5.
                var ver4 = BitConverter.ToInt32(data, 38);
                // A short array or a negative major or minor part throws here, which leaves the object
                // marked empty, with any earlier fields already overwritten.
                ProgramVersion = ver3 < 0
                    ? new Version(ver1, ver2)
                    : ver4 < 0
                        ? new Version(ver1, ver2, ver3)
                        : new Version(ver1, ver2, ver3, ver4);
                // This line is reached only if every read and the Version constructor succeed.
                IsEmpty = false;
            }
            catch (Exception)
            {
                // Any failure, including a null array, marks the data empty instead of passing the
                // exception on.
                IsEmpty = true;
            }
        }

        /// <summary>
        /// Copies source into data at pos and returns the number of bytes written. Serialize adds
        /// that count to pos to move its write position forward.
        /// </summary>
        private int CopySourceToData(byte[] data, byte[] source, int pos)
        {
            source.CopyTo(data, pos);
            return source.Length;
        }
    }
}

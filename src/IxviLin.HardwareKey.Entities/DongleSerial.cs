/*
 * Identifies a hardware key by box mask and serial number, and gives it a text form, an ordering,
 * equality and a hash. Ordering and both Equals overloads work on the lowercased "mask-serial"
 * text from ToString, so two serials match exactly when that text matches.
 */
using System;

namespace IxviLin.HardwareKey.Entities
{
    public class DongleSerial : IComparable
    {
        //************************************************************************
        // public Properties
        //************************************************************************
        public ushort BoxMask { get; set; }
        public uint SerialNumber { get; set; }

        //************************************************************************
        // Constructor
        //************************************************************************
        public DongleSerial(ushort boxMask, uint serialNumber)
        {
            BoxMask = boxMask;
            SerialNumber = serialNumber;
        }

        //************************************************************************
        // public Methods
        //************************************************************************
        public override string ToString()
        {
            // Unlike CodeMeterSettings.FullSerial, the serial is not zero-padded here, so mask 3
            // and serial 12345 give "3-12345".
            return BoxMask + "-" + SerialNumber;
        }

        public int CompareTo(object obj)
        {
            if (obj is DongleSerial dongleSerial)
            {
                var s1 = ToString().ToLower();
                var s2 = dongleSerial.ToString().ToLower();

                // This compares text, not numbers: "3-9" sorts after "3-10" because '9' is greater
                // than '1' at the third character.
                return string.Compare(s1, s2, StringComparison.Ordinal);
            }

            // Any other object, including null, throws instead of being ordered.
            throw new ArgumentException("Object is not a DongleSerial");
        }

        /// <summary>
        /// Returns false for null and for objects that are not a DongleSerial; otherwise it
        /// compares the ToString text.
        /// </summary>
        public bool Equals(object obj)
        {
            if (obj == null)
            {
                return false;
            }

            var obj2 = obj is DongleSerial dongleSerial
                ? dongleSerial
                : null;

            return obj2 != null && ToString().ToLower().Equals(obj2.ToString().ToLower());
        }

        public bool Equals(DongleSerial ds)
        {
            if (ds == null)
            {
                return false;
            }

            return ToString().ToLower().Equals(ds.ToString().ToLower());
        }

        public override int GetHashCode()
        {
            // XORs the serial, the serial shifted right by two and the box mask; for example,
            // serial 8 and mask 1 give 8 ^ 2 ^ 1 = 11. Equal text means an equal mask and serial,
            // so equal objects hash alike.
            return (((int)SerialNumber) ^ (int)(SerialNumber >> 2)) ^ BoxMask;
        }
    }
}

/*
 * Describes one license entry on a key: its key serial, firm and product codes, product item
 * reference, text, unit counter, feature map, activation time, data entries and disabled flag.
 * LicenseData.AddLicenseItems matches items to a license by serial, firm code and product code,
 * and reads FeatureMap, Text and Disabled from them. ToString joins all the identifying values
 * into one line.
 */
using CodeMeter;

namespace IxviLin.HardwareKey.Entities.LicenseInfo
{
    public class LicenseItem
    {
        //*************************************************************************
        // public properties
        //*************************************************************************
        public DongleSerial Serial { get; private set; }
        public uint FirmCode { get; private set; }
        public uint ProductCode { get; private set; }
        public uint ProductItemReference { get; private set; }

        public string Text { get; set; }
        public uint UnitCounter { get; set; }
        public uint FeatureMap { get; set; }
        
        public CmTime ActivationTime { get; set; }
        public CmEntryData[] DataEnties { get; set; }
        public bool Disabled { get; set; }

        //*************************************************************************
        // Constructor
        //*************************************************************************

        /**
         * Normaler LicenseEntry
         */
        public LicenseItem(ushort boxMask, uint serialNumber, uint firmCode, uint productCode, uint productItemReference)
        {
            Serial = new DongleSerial(boxMask, serialNumber);
            FirmCode = firmCode;
            ProductCode = productCode;
            ProductItemReference = productItemReference;
            Text = "";
            // The unit counter defaults to 1. The item starts enabled, with no feature bits and
            // empty text, so an item left as constructed adds nothing to LicenseData's combined
            // map or its parsed text.
            UnitCounter = 1;
            FeatureMap = 0;
            Disabled = false;
        }

        //*************************************************************************
        // public Methods
        //*************************************************************************

        public override string ToString()
        {
            var x_string = "";
            if (Disabled)
            {
                x_string = ", Disabled";
            }

            // The feature map is printed in uppercase hex without a prefix, so 26 gives "1A". The
            // codes are printed in decimal, and the serial uses DongleSerial's unpadded
            // "mask-serial" form.
            return Text + x_string + ", FeatureMap: " + string.Format("{0:X}", FeatureMap)
                        + ", UnitCounter: " + string.Format("{0}", UnitCounter)
                        + ", ProductItemRef: " + ProductItemReference
                        + ", ProductCode: " + ProductCode
                        + ", Firm Code: " + FirmCode
                        + ", Key Full Serial Number: " + Serial;
        }
    }
}

/*
 * Gathers what is known about one license on one key: its identity, status flags, module PIRs,
 * usage data and the license items that belong to it. AddLicenseItems keeps only the items whose
 * serial, firm code and product code match this license. Each enabled item adds its feature bits
 * to FeatureMapCombined, and its text is parsed for "license" or "modules" entries. A "license"
 * entry sets License, while "modules" entries are appended to Modules. ToString then renders these
 * parsed values as one status line.
 */
using System;
using System.Collections.Generic;
using System.Text;

namespace IxviLin.HardwareKey.Entities.LicenseInfo
{
    public class LicenseData
    {
        //*************************************************************************
        // public properties
        //*************************************************************************
        public bool IsDefault { get; set; }
        public bool IsInitialized { get; set; }
        public bool IsInUseElsewhere { get; set; }
        public bool IsLost { get; set; }
        public bool IsUnreachable { get; set; }

        public DongleSerial Serial { get; private set; }
        public uint FirmCode { get; private set; }
        public uint ProductCode { get; private set; }
        public uint FeatureMapCombined { get; private set; }
        public uint LicensePIR { get; set; }
        public List<uint> ModulesPIRs { get; set; }
        public uint KModulePIR { get; set; }
        public uint X0ModulePIR { get; set; }

        public string License { get; private set; }
        public string LicenseAdd { get; private set; }

        public string Modules { get; private set; }
        public string ModulesAdd { get; private set; }
        public bool IsCountTimeDown { get; private set; }
        public bool IsPayPerUseProgram { get; private set; }
        public bool IsPayPerUseSoilWizard { get; private set; }

        public UsageData UsageData { get; private set; }

        public List<LicenseItem> LicenseItems { get; private set; }

        public LicenseItem DevelopmentItem { get; private set; }

        //*************************************************************************
        // Constructor
        //*************************************************************************

        public LicenseData(ushort boxMask, uint serialNumber, uint firmCode, uint productCode)
        {
            IsDefault = false;
            IsInitialized = false;
            // A new instance starts out lost, not initialized and not default; nothing in this
            // class changes those flags.
            IsLost = true;

            Serial = new DongleSerial(boxMask, serialNumber);
            FirmCode = firmCode;
            ProductCode = productCode;

            FeatureMapCombined = 0;

            LicensePIR = 0;
            ModulesPIRs = new List<uint>();
            KModulePIR = 0;
            X0ModulePIR = 0;

            License = "";
            // License and Modules start empty, but LicenseAdd and ModulesAdd start null.
            // AddLicenseModules uses that null to decide whether to assign the extra text or
            // append to it.
            LicenseAdd = null;

            Modules = "";
            ModulesAdd = null;

            IsCountTimeDown = false;
            IsPayPerUseProgram = false;
            IsPayPerUseSoilWizard = false;

            UsageData = new UsageData();

            LicenseItems = new List<LicenseItem>();
            DevelopmentItem = null;
        }

        //*************************************************************************
        // public Methods
        //*************************************************************************

        public override string ToString()
        {
            var text = new StringBuilder();

            text.Append("Lic. ");
            text.Append(License);

            if (!string.IsNullOrEmpty(LicenseAdd))
            {
                text.Append(" [" + LicenseAdd + "]");
            }

            text.Append(" ● Nr. ");
            // The number shown is the product code minus 4109, so a product code of 4110 shows as
            // "Nr. 1".
            text.Append(ProductCode - 4109);
            text.Append(" ● Mod. ");
            text.Append(Modules);

            if (!string.IsNullOrEmpty(ModulesAdd))
            {
                text.Append(" [" + ModulesAdd + "]");
            }

            return text.ToString();
        }

        /// <summary>
        /// Items for another key, firm or product are skipped. A matching disabled item is still
        /// stored in LicenseItems but adds no feature bits or text. A null array throws when it is
        /// enumerated.
        /// </summary>
        public void AddLicenseItems(LicenseItem[] licenseItems)
        {
            foreach (var item in licenseItems)
            {
                // Serial matching uses DongleSerial's text comparison, so a separate instance with
                // the same mask and serial matches.
                if (item.Serial.Equals(Serial) && item.ProductCode == ProductCode &&
                    item.FirmCode == FirmCode)
                {
                    LicenseItems.Add(item);
                    if (item.Disabled == false)
                    {
                        // Feature maps of enabled items are OR-ed together, so 0x1 and 0x4 give
                        // 0x5. A later item never clears bits.
                        FeatureMapCombined |= item.FeatureMap;
                        AddLicenseModules(item.Text);
                    }
                }
            }//foreach
        }

        /// <summary>
        /// Parses text of the form "name:value;[extra]". The value is everything after the first
        /// colon, up to the first semicolon. The extra is everything after that semicolon, with
        /// brackets trimmed from its ends. For example, "modules:ABC;[x]" gives the value "ABC" and
        /// the extra "x".
        /// </summary>
        private void AddLicenseModules(string text)
        {
            if (text == "")
            {
                return;
            }

            string item1;
            string item2;
            var pos = text.IndexOf(":", StringComparison.Ordinal);
            // Text without a colon is ignored.
            if (pos < 0)
            {
                return;
            }

            // The semicolon is searched from the start of the text, so it must come after the
            // colon; otherwise the Substring length is negative and the call throws.
            var posAdd = text.IndexOf(";", StringComparison.Ordinal);
            if (posAdd < 0)
            {
                // Without a semicolon, all of the text after the colon is the value and the extra
                // is empty.
                item2 = text.Substring(pos + 1, text.Length - pos - 1);
                item1 = "";
            }
            else
            {
                item2 = text.Substring(pos + 1, posAdd - pos - 1);
                item1 = text.Substring(posAdd + 1).Trim(new char[] { '[', ']' });
            }

            // The prefix test is case-insensitive through ToLower. Any other prefix leaves every
            // field unchanged.
            if (text.ToLower().StartsWith("license"))
            {
                // A later license entry replaces an earlier one, while modules entries accumulate.
                License = item2;
                LicenseAdd = item1;
            }
            else if (text.ToLower().StartsWith("modules"))
            {
                if (Modules == null)
                {
                    Modules = item2;
                }
                else
                {
                    // Module values are joined with no separator, so "AB" and then "CD" give
                    // "ABCD".
                    Modules += item2;
                }

                if (ModulesAdd == null)
                {
                    // The first modules entry replaces the initial null. ToString shows the
                    // brackets only once the joined extra text is non-empty.
                    ModulesAdd = item1;
                }
                else
                {
                    ModulesAdd += item1;
                }
            }
        }
    }
}

/*
 * Reads operating system details from the WMI class Win32_OperatingSystem into read-only
 * properties, and can pack them into a byte array. The constructor handles each returned object in
 * order. A missing or unparseable property throws inside the loop, the catch sets IsValid to
 * false, and any property already assigned keeps its value. ToString and ToByteArray then read
 * those stored properties.
 */
using System;
using System.Globalization;
using System.Management;
using System.Text.RegularExpressions;

namespace IxviLin.Common.Utils
{
    public class OsInfo
    {
        // ReSharper disable once UnusedAutoPropertyAccessor.Local
        public Boolean IsValid { get; private set; }
        public String Name { get; private set; }
        public Version Version { get; private set; }
        public Version ServicePack { get; private set; }
        public Char Edition { get; private set; }
        public Byte Architecture { get; private set; }
        public UInt16 CountryCode { get; private set; }
        public String Culture { get; private set; }
        public UInt32 Language { get; private set; }
        public UInt64 Memory { get; private set; }

        public OsInfo()
        {
            // WMI query. If it returns more than one object, the last one processed sets the final
            // values.
            var searcher = new ManagementObjectSearcher("SELECT * FROM Win32_OperatingSystem");
            foreach (var queryObj in searcher.Get())
            {
                try
                {
                    // take the caption as the name removing any non alhpanumeric chars
                    var psCaption = queryObj.GetPropertyValue("Caption");
                    if (psCaption == null)
                        throw new Exception("Caption not found");
                    // Strips everything but ASCII letters and digits, e.g. "Microsoft Windows 10
                    // Pro" becomes "MicrosoftWindows10Pro".
                    var caption = Regex.Replace(psCaption.ToString(), "[^A-Za-z0-9]", "");
                    Name = caption;

                    // try to guess the edition from the caption
                    caption = caption.ToLowerInvariant();
                    // The default is 'H'. The "enterp" test runs last, so a caption that contains
                    // both words ends up as 'E'.
                    Edition = 'H';
                    if (caption.Contains("pro")) Edition = 'P';    // Home or Pro
                    if (caption.Contains("enterp")) Edition = 'E'; // Enterprise or not

                    // the os version is the version field
                    var pSversion = queryObj.GetPropertyValue("Version");
                    if (pSversion == null)
                        throw new Exception("Version not found");
                    var psVersion = pSversion.ToString();
                    Version version;
                    // e.g. "10.0.19045" gives Major 10, Minor 0, Build 19045 and Revision -1,
                    // because Version.TryParse leaves missing parts undefined.
                    if (!Version.TryParse(psVersion, out version))
                        throw new Exception("Invalid version");
                    Version = version;

                    // the major and minor service pack version;
                    var pPackMajor = queryObj.GetPropertyValue("ServicePackMajorVersion");
                    if (pPackMajor == null)
                        throw new Exception("ServicePackMajorVersion not found");
                    var packMajor = pPackMajor.ToString();
                    int ispMajor;
                    if (!int.TryParse(packMajor, out ispMajor))
                        throw new Exception("Invalid service pack major");
                    var pPackMinor = queryObj.GetPropertyValue("ServicePackMinorVersion");
                    if (pPackMinor == null)
                        throw new Exception("ServicePackMinorVersion not found");
                    var packMinor = pPackMinor.ToString();
                    int ispMinor;
                    if (!int.TryParse(packMinor, out ispMinor))
                        throw new Exception("Invalid service pack minor");
                    ServicePack = new Version(ispMajor, ispMinor);

                    // the os architecture
                    var pArchitecture = queryObj.GetPropertyValue("OSArchitecture");
                    if (pArchitecture == null)
                        throw new Exception("Architecture not found");
                    var strArchitecture = pArchitecture.ToString();
                    // Any "64" in the text, such as "64-bit", gives 64. Every other value gives
                    // 32.
                    Architecture = (Byte)(strArchitecture.Contains("64") ? 64 : 32);

                    // the os country code
                    var pCountryCode = queryObj.GetPropertyValue("CountryCode");
                    if (pCountryCode == null)
                        throw new Exception("CountryCode not found");
                    var pstrCountryCode = pCountryCode.ToString();
                    UInt16 countryCode;
                    if (!UInt16.TryParse(pstrCountryCode, out countryCode))
                        throw new Exception("Invalid country code");
                    CountryCode = countryCode;

                    // the os language/culture
                    var culture = CultureInfo.InstalledUICulture;
                    Culture = culture.Name;

                    // the os language
                    var pOsLanguage = queryObj.GetPropertyValue("OSLanguage");
                    if (pOsLanguage == null)
                        throw new Exception("OSLanguage not found");
                    var pstrLanguage = pOsLanguage.ToString();
                    UInt32 osLanguage;
                    if (!UInt32.TryParse(pstrLanguage, out osLanguage))
                        throw new Exception("Invalid language");
                    Language = osLanguage;

                    // how much memory
                    var pMemory = queryObj.GetPropertyValue("TotalVisibleMemorySize");
                    if (pMemory == null)
                        throw new Exception("TotalVisibleMemorySize not found");
                    var pstrMemory = pMemory.ToString();
                    UInt64 totalVisibleMemory;
                    if (!UInt64.TryParse(pstrMemory, out totalVisibleMemory))
                        throw new Exception("Invalid memory size");
                    Memory = totalVisibleMemory;

                    // Reached only when every property above was read and parsed.
                    IsValid = true;
                }
                catch (Exception)
                {
                    IsValid = false;
                }
            }
        }

        public string ToString()
        {
            if (String.IsNullOrEmpty(Name))
            {
                // Fallback when there is no name, e.g. "Version 10.0.19045 SP 0.0 64-bits".
                return "Version " + Version.ToString(3) + " SP " + ServicePack.ToString(2) + " " + Architecture.ToString() + "-bits";
            }
            return Name;
        }

        /// <summary>
        /// Writes the version parts, the service pack parts, architecture, language, the country
        /// code and memory one after another, then cuts the 257-byte buffer down to the bytes
        /// written. An undefined Revision of -1 is written as four 0xFF bytes. It needs a
        /// constructor run that got past the service pack step, because Version and ServicePack are
        /// null otherwise.
        /// </summary>
        public byte[] ToByteArray()
        {
            var about = 0;
            var bytes = new byte[257];
            about += CopyIntoArray(bytes, BitConverter.GetBytes(Version.Major), about);
            about += CopyIntoArray(bytes, BitConverter.GetBytes(Version.Minor), about);
            about += CopyIntoArray(bytes, BitConverter.GetBytes(Version.Build), about);
            about += CopyIntoArray(bytes, BitConverter.GetBytes(Version.Revision), about);
            about += CopyIntoArray(bytes, BitConverter.GetBytes(ServicePack.Major), about);
            about += CopyIntoArray(bytes, BitConverter.GetBytes(ServicePack.Minor), about);
            about += CopyIntoArray(bytes, BitConverter.GetBytes(Architecture), about);
            about += CopyIntoArray(bytes, BitConverter.GetBytes(Language), about);
            // A UInt16 has at most five digits, so padding to six characters keeps this field a
            // fixed length, e.g. "44" becomes "44" followed by four spaces.
            about += CopyIntoArray(bytes, StringToBytes(CountryCode.ToString(CultureInfo.InvariantCulture).PadRight(6)), about);
            about += CopyIntoArray(bytes, BitConverter.GetBytes(Memory), about);
            Array.Resize(ref bytes, about);
            return bytes;
        }

        /// <summary>
        /// Returns the number of bytes copied, so the caller can advance its write offset.
        /// </summary>
        private static int CopyIntoArray(byte[] taget, byte[] data, int pos)
        {
            data.CopyTo(taget, pos);
            return data.Length;
        }

        private static byte[] StringToBytes(string data)
        {
            var tmp = data.ToCharArray();
            return System.Text.Encoding.Default.GetBytes(tmp);
        }
    }
}

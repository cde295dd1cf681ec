/*
 * Reads and writes a per-machine XML file named default.config in the entry assembly's directory,
 * copying its two flags into the shared Settings.Default instance. LoadDefault changes that
 * instance only when the file exists. SaveDefault writes the file with both flags set to true,
 * whatever the current settings are.
 */
namespace IxviLin.Common.UserSettings
{
    using System.IO;
    using System.Reflection;
    using System.Xml.Serialization;
    using IxviLin.Common.UserSettings.Properties;

    /// <summary>
    /// Global settings
    /// </summary>
    public static class GlobalSettings
    {
        /// <summary>
        /// Global settings instance
        /// </summary>
        public static Settings Instance = Settings.Default;

        /// <summary>
        /// Loads the default settings for this pc
        /// </summary>
        public static void LoadDefault()
        {
            XmlSerializer reader = new XmlSerializer(typeof(DefaultSettings));
            string file = Path.GetDirectoryName(Assembly.GetEntryAssembly().Location) + "\\" + "default.config";
            // When the file is missing, Instance keeps its current values.
            if (File.Exists(file))
            {
                using (FileStream fileReadStream = new FileStream(file, FileMode.Open, FileAccess.Read, FileShare.Read))
                {
                    DefaultSettings defaultSettings = (DefaultSettings)reader.Deserialize(fileReadStream);
                    // Only these two flags are copied, and Instance is not saved here.
                    GlobalSettings.Instance.AllowLAN = defaultSettings.AllowLAN;
                    GlobalSettings.Instance.InternetAccessAllowed = defaultSettings.InternetAccessAllowed;
                }
            }
        }

        /// <summary>
        /// Saves the default settigns for this PC
        /// </summary>
        public static void SaveDefault()
        {
            // These are fixed true values, not values read from Instance.
            DefaultSettings settings = new DefaultSettings { InternetAccessAllowed = true, AllowLAN = true };
            XmlSerializer writer = new XmlSerializer(typeof(DefaultSettings));
            // StreamWriter overwrites any existing file at this path.
            StreamWriter fileWriteStream = new StreamWriter(Path.GetDirectoryName(Assembly.GetEntryAssembly().Location) + "\\" + "default.config");
            writer.Serialize(fileWriteStream, settings);
            fileWriteStream.Close();
        }
    }
}

/*
 * Holds the program's per-user settings as typed properties over the settings base class's
 * name-keyed store. Each property reads and writes the base indexer with its own name as key and
 * casts the stored object back to its declared type, while the attribute string supplies the value
 * used until a user value exists. Callers share one synchronized instance through Default, and
 * assigned values stay in memory until the base class is asked to save them.
 */
namespace IxviLin.Common.UserSettings.Properties
{
    /// <summary>
    /// The user-scoped settings of the program (the usual settings designer class).
    /// </summary>
    public sealed partial class Settings : global::System.Configuration.ApplicationSettingsBase
    {
        /// <summary>
        /// Synchronized wraps the new instance so its indexer can be used from several threads; the
        /// static initializer creates it once, when the type is first touched.
        /// </summary>
        private static Settings defaultInstance = (Settings)Synchronized(new Settings());

        /// <summary>
        /// Callers should share this instance; a separately constructed Settings loads and holds
        /// its own copy of the values, so writes to one are not seen by the other.
        /// </summary>
        public static Settings Default
        {
            get { return defaultInstance; }
        }

        /// <summary>
        /// UserScopedSetting makes the value writable and kept per user; the DefaultSettingValue
        /// text is converted to bool by the base class, so FirstRun reads true until another value
        /// is assigned or saved.
        /// </summary>
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("True")]
        public bool FirstRun
        {
            // The indexer key must match the property name exactly, because the base class finds
            // the setting by that name; a mismatch throws SettingsPropertyNotFoundException rather
            // than returning a default.
            get { return (bool)this["FirstRun"]; }
            // Assigning raises the base class's SettingChanging event, which can cancel the
            // change, and then PropertyChanged; the new value is written to disk only on a later
            // save.
            set { this["FirstRun"] = value; }
        }

        /// <summary>
        /// Defaults to true like FirstRun; nothing in this class ever clears either flag, so that
        /// is left to the code that reads them.
        /// </summary>
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("True")]
        public bool UpgradeRequired
        {
            get { return (bool)this["UpgradeRequired"]; }
            set { this["UpgradeRequired"] = value; }
        }

        /// <summary>
        /// AllowLAN and InternetAccessAllowed are separate flags, both false by default; this class
        /// does not tie one to the other.
        /// </summary>
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("False")]
        public bool AllowLAN
        {
            get { return (bool)this["AllowLAN"]; }
            set { this["AllowLAN"] = value; }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("False")]
        public bool InternetAccessAllowed
        {
            get { return (bool)this["InternetAccessAllowed"]; }
            set { this["InternetAccessAllowed"] = value; }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("False")]
        public bool IsExecutingPcl
        {
            get { return (bool)this["IsExecutingPcl"]; }
            set { this["IsExecutingPcl"] = value; }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("False")]
        public bool IsExecutingBatch
        {
            get { return (bool)this["IsExecutingBatch"]; }
            set { this["IsExecutingBatch"] = value; }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("False")]
        public bool LicenseAutoSelect
        {
            get { return (bool)this["LicenseAutoSelect"]; }
            set { this["LicenseAutoSelect"] = value; }
        }

        /// <summary>
        /// TestMode, like the other boolean flags here, is only stored; any effect it has lies with
        /// the code that reads it.
        /// </summary>
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("False")]
        public bool TestMode
        {
            get { return (bool)this["TestMode"]; }
            set { this["TestMode"] = value; }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("False")]
        public bool UseShortNames
        {
            get { return (bool)this["UseShortNames"]; }
            set { this["UseShortNames"] = value; }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("False")]
        public bool HwAcceleration
        {
            get { return (bool)this["HwAcceleration"]; }
            set { this["HwAcceleration"] = value; }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("False")]
        public bool OpenGLUseShaders
        {
            get { return (bool)this["OpenGLUseShaders"]; }
            set { this["OpenGLUseShaders"] = value; }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("False")]
        public bool LimitedDataAsFlat
        {
            get { return (bool)this["LimitedDataAsFlat"]; }
            set { this["LimitedDataAsFlat"] = value; }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("False")]
        public bool UseAppStyling
        {
            get { return (bool)this["UseAppStyling"]; }
            set { this["UseAppStyling"] = value; }
        }

        /// <summary>
        /// The string cast in the getter accepts null, so readers of LicenseCode and the other
        /// string settings get a stored null back rather than an exception.
        /// </summary>
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("")]
        public string LicenseCode
        {
            get { return (string)this["LicenseCode"]; }
            set { this["LicenseCode"] = value; }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("")]
        public string LicenseDongleSerial
        {
            get { return (string)this["LicenseDongleSerial"]; }
            set { this["LicenseDongleSerial"] = value; }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("")]
        public string LicenseDongleName
        {
            get { return (string)this["LicenseDongleName"]; }
            set { this["LicenseDongleName"] = value; }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("127.0.0.1")]
        public string LicenseServerIP
        {
            get { return (string)this["LicenseServerIP"]; }
            set { this["LicenseServerIP"] = value; }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("localhost")]
        public string LicenseServerName
        {
            get { return (string)this["LicenseServerName"]; }
            set { this["LicenseServerName"] = value; }
        }

        /// <summary>
        /// KeyMappings is kept as one opaque string; this class neither parses nor validates its
        /// contents.
        /// </summary>
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("")]
        public string KeyMappings
        {
            get { return (string)this["KeyMappings"]; }
            set { this["KeyMappings"] = value; }
        }

        /// <summary>
        /// The default is an XML-serialised string collection that the base class turns into three
        /// entries, Error, Warning and Information, in that order. Editing the returned collection
        /// in place raises no change event, unlike assigning through the setter.
        /// </summary>
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("<?xml version=\"1.0\" encoding=\"utf-16\"?>\r\n<ArrayOfString xmlns:xsi=\"http://www.w3.org/2001/XMLSchema-instance\" xmlns:xsd=\"http://www.w3.org/2001/XMLSchema\">\r\n  <string>Error</string>\r\n  <string>Warning</string>\r\n  <string>Information</string>\r\n</ArrayOfString>")]
        public global::System.Collections.Specialized.StringCollection EventLevels
        {
            get { return (global::System.Collections.Specialized.StringCollection)this["EventLevels"]; }
            set { this["EventLevels"] = value; }
        }

        /// <summary>
        /// The default text names an enum member and is converted to it by the base class;
        /// UseOsThemes and StyleEditors below follow the same rule.
        /// </summary>
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("Default")]
        public global::Infragistics.Win.DefaultableBoolean UseFlatMode
        {
            get { return (global::Infragistics.Win.DefaultableBoolean)this["UseFlatMode"]; }
            set { this["UseFlatMode"] = value; }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("Default")]
        public global::Infragistics.Win.DefaultableBoolean UseOsThemes
        {
            get { return (global::Infragistics.Win.DefaultableBoolean)this["UseOsThemes"]; }
            set { this["UseOsThemes"] = value; }
        }

        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("Default")]
        public global::Infragistics.Win.EmbeddableElementDisplayStyle StyleEditors
        {
            get { return (global::Infragistics.Win.EmbeddableElementDisplayStyle)this["StyleEditors"]; }
            set { this["StyleEditors"] = value; }
        }

        /// <summary>
        /// OpenGLRenderer's default text is parsed as an int; this class sets no range and does not
        /// check the value.
        /// </summary>
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("0")]
        public int OpenGLRenderer
        {
            get { return (int)this["OpenGLRenderer"]; }
            set { this["OpenGLRenderer"] = value; }
        }

        /// <summary>
        /// Stored as plain text; nothing here checks that the value is well formed before it is
        /// used.
        /// </summary>
        [global::System.Configuration.UserScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("https://www.pipeline-app.example/support/current-version/")]
        public string VersionCheckUrl
        {
            get { return (string)this["VersionCheckUrl"]; }
            set { this["VersionCheckUrl"] = value; }
        }
    }
}

namespace IxviLin.Common.UserSettings
{
    /// <summary>
    /// Holds all settings relevant for all users on this pc
    /// </summary>
    public class DefaultSettings
    {
        /// <summary>
        /// Get Or set if local area download is allowed
        /// </summary>
        public bool AllowLAN { get; set; }

        /// <summary>
        /// Get or Set if Internet access is allowed
        /// </summary>
        public bool InternetAccessAllowed { get; set; }
    }
}

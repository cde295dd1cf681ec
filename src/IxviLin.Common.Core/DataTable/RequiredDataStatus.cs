namespace IxviLin.Common.Core.DataTable
{
    /// <summary>
    /// RequiredDataStatusExtensions.
    /// </summary>
    public static class RequiredDataStatusExtensions
    {
        /// <summary>
        /// ToKey.
        /// </summary>
        /// <param name="status">RequiredDataStatus.</param>
        /// <returns>String.</returns>
        public static string ToKey(this RequiredDataStatus status)
        {
            // Only Data and Locked map to a status letter; every other value, including Empty and
            // Tested, yields an empty string, so callers cannot tell them apart by key.
            switch (status)
            {
                case RequiredDataStatus.Data:
                    {
                        return "D";
                    }
                case RequiredDataStatus.Locked:
                    {
                        return "L";
                    }
                // Returning an empty key means a Contains check against this key matches any
                // status string.
                default:
                    {
                        return string.Empty;
                    }
            }
        }
    }

    /// <summary>
    /// RequiredStatus
    /// </summary>
    public enum RequiredDataStatus
    {
        /// <summary>
        /// Empty.
        /// </summary>
        Empty, // E

        /// <summary>
        /// Data.
        /// </summary>
        Data, // D

        /// <summary>
        /// Unlocked.
        /// </summary>
        Unlocked,

        /// <summary>
        /// Locked.
        /// </summary>
        Locked, // L

        /// <summary>
        /// Tested.
        /// </summary>
        Tested, // T

        /// <summary>
        /// NoWarnings.
        /// </summary>
        NoWarnings,

        /// <summary>
        /// TestedOrSetbackedOrLocked.
        /// </summary>
        TestedOrSetbackedOrLocked
    }
}

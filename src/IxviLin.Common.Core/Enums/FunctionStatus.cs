namespace IxviLin.Common.Core.Enums
{
    using System;

    /// <summary>
    /// Enumeration of T_DF.STATUS flags 0x001 = contains Default Data, 0x002 = contains data, 0x0000 = is empty.
    /// </summary>
    [Flags]
    public enum FunctionStatus
    {
        /// <summary>
        /// No status.
        /// </summary>
        NoStatus = -1,

        /// <summary>
        /// SbButton.
        /// </summary>
        SbButton = -128,

        /// <summary>
        /// Empty.
        /// </summary>
        Empty = 0,

        /// <summary>
        /// Default data.
        /// </summary>
        DefaultData = 1,

        /// <summary>
        /// Has data.
        /// </summary>
        HasData = 2,

        /// <summary>
        /// All tables.
        /// </summary>
        AllTables = 3,

        /// <summary>
        /// All data.
        /// </summary>
        AllData = 4,

        /// <summary>
        /// Locked.
        /// </summary>
        Locked = 5,

        /// <summary>
        /// Locked warn.
        /// </summary>
        LockedWarn = 6,

        /// <summary>
        /// Input error.
        /// </summary>
        InputError = 7,

        /// <summary>
        /// Output error.
        /// </summary>
        OutputError = 8,

        /// <summary>
        /// In sequence.
        /// </summary>
        InSequence = 16,

        /// <summary>
        /// Processed.
        /// </summary>
        Processed = 32,

        /// <summary>
        /// Setback.
        /// </summary>
        SetBack = 64,

        /// <summary>
        /// Unlock.
        /// </summary>
        Unlock = 128
    }
}

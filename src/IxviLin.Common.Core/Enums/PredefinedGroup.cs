using System;

namespace IxviLin.Common.Core.Enums
{
    /// <summary>
    /// Definition of predefined groups.
    /// </summary>
    [Flags]
    public enum PredefinedGroup
    {
        /// <summary>
        /// None.
        /// </summary>
        None = 0x0000,

        /// <summary>
        /// All pipe.
        /// </summary>
        Pipe = 0x0001,

        /// <summary>
        /// All bends.
        /// </summary>
        Bend = 0x0002,

        /// <summary>
        /// All solid elements.
        /// </summary>
        Elas = 0x0004,

        /// <summary>
        /// All input pipe.
        /// </summary>
        PipeIn = 0x0008,

        /// <summary>
        /// All output pipe.
        /// </summary>
        PipeOut = 0x0010,

        /// <summary>
        /// All runs.
        /// </summary>
        Trun = 0x0020,

        /// <summary>
        /// All branches.
        /// </summary>
        Tbra = 0x0040,

        /// <summary>
        /// All basic sup.
        /// </summary>
        Supb = 0x0080,

        /// <summary>
        /// All enhanced sup.
        /// </summary>
        Supe = 0x0100,

        /// <summary>
        /// All point sup.
        /// </summary>
        Supp = 0x0200,

        /// <summary>
        /// All connections.
        /// </summary>
        Conns = 0x0400,

        /// <summary>
        /// All joint.
        /// </summary>
        Joint = 0x0800,

        /// <summary>
        /// All slack.
        /// </summary>
        Slack = 0x1000,

        /// <summary>
        /// All infinet.
        /// </summary>
        Infin = 0x2000,

        /// <summary>
        /// All weak.
        /// </summary>
        Weak = 0x4000,

        /// <summary>
        /// All mitre.
        /// </summary>
        Mitre = 0x8000,

        /// <summary>
        /// All.
        /// </summary>
        All = ~(Joint | Weak),

        /// <summary>
        /// All bends.
        /// </summary>
        Bends = Bend | Elas | Mitre,

        /// <summary>
        /// All sis.
        /// </summary>
        Sis = PipeIn | PipeOut,

        /// <summary>
        /// All tees.
        /// </summary>
        Tees = Trun | Tbra,

        /// <summary>
        /// All support.
        /// </summary>
        Support = Supb | Supe | Supp,

        /// <summary>
        /// Allresults.
        /// </summary>
        Total = unchecked((int)0xFFFFFFFF)
    };
}

namespace IxviLin.Common.Core.Enums
{
    /// <summary>
    /// Specifies format strategies for how the datetimenumber is to be formatted
    /// </summary>
    public enum FormatOption
    {
        /// <summary>Indicates that no format is defined. Only If datetimenumber is null</summary>
        None = -2,

        /// <summary>Format option is not loaded</summary>
        Unknown = -1,

        /// <summary>0 decimal digits	34.</summary>
        Fixed0,

        /// <summary>1 decimal digits	34.5</summary>
        Fixed1, 

        /// <summary>2 decimal digits	34.56</summary>
        Fixed2,

        /// <summary>3 decimal digits	34.576</summary>
        Fixed3,

        /// <summary>4 decimal digits	34.5765</summary>
        Fixed4,

        /// <summary>5 decimal digits	34.57657.</summary>
        Fixed5,

        /// <summary>6 decimal digits	34.576576</summary>
        Fixed6,

        /// <summary>7 decimal digits	34.5765765</summary>
        Fixed7,

        /// <summary>8 decimal digits	34.57657658</summary>
        Fixed8,

        /// <summary>Engineering notation.  Only one power char after decimal sign</summary>    
        EngineeringOnePowerChars,

        /// <summary>Engineering notation with 2 power chars</summary>
        EngineeringTwoPowerChars,

        /// <summary> Scientific extension notation, one power char after decimal sign </summary>
        ScientificOnePowerChars,

        /// <summary> Scientific extension notation with 2 power chars after decimal sign </summary>
        ScientificTwoPowerChars
    };
}

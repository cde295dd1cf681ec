using System.Collections.Generic;

namespace IxviLin.Utils.PCF.Enums
{
    /// <summary>
    /// Outcome of the import, selection, processing and export steps.
    /// </summary>
    public enum Results
    {
        None, Success, SuccessSkipped, IOError, FaultyHeader, FaultyPipeline, FaultyMaterial, UnknownSection,
        FindError, UserAbort, ProcessError, ReorderError, ExportError
    }

    /// <summary>
    /// Units a PCF header names.
    /// </summary>
    public enum Unit
    {
        Undefined, Millimeter, MillimeterHundredths, Inch, InchSixteenth, Meter, Foot, Degrees, Radians,
        NewtonMeter, PoundFoot, Kilogram, Pound
    }

    /// <summary>
    /// Kind of a route point; Pipe, Bend and Weak also name the points' counters.
    /// </summary>
    public enum PipeType { Undefined, Pipe, Bend, Weak, Bend90, Bend45, BendOther }

    /// <summary>
    /// Why a component is left out; 0 means it is not.
    /// </summary>
    public enum SkipReason { DoNotSkip = 0, Irrelevant, Impossible, Unknown }

    /// <summary>
    /// The PCF component keywords, with the short name their route points are named after.
    /// </summary>
    public static class Keywords
    {
        private static readonly Dictionary<string, string> _shortNames = new Dictionary<string, string>
        {
            { "PIPE", "Pipe" }, { "BEND", "Bend" }, { "ELBOW", "Bend" }, { "BEND-TEED", "Bend" },
            { "TEE", "Tee" }, { "TEE-SET-ON", "Tee" }, { "TEE-STUB", "Tee" }, { "TEE-BRANCH", "Tee" }, { "OLET", "Olet" },
            { "CROSS", "Cross" }, { "REDUCER-CONCENTRIC", "Red" }, { "REDUCER-ECCENTRIC", "Red" },
            { "FLANGE", "Flange" }, { "FLANGE-BLIND", "Flange" }, { "VALVE", "Valve" }, { "VALVE-ANGLE", "Valve" },
            { "VALVE-MULTIWAY", "Valve" }, { "GASKET", "Gasket" }, { "BOLT", "Bolt" }, { "WELD", "Weld" },
            { "CAP", "Cap" }, { "COUPLING", "Coupling" }, { "UNION", "Union" }, { "FILTER", "Filter" },
            { "INSTRUMENT", "Instr" }, { "SUPPORT", "Support" }, { "MISC-COMPONENT", "Comp" }
        };

        public static bool HasValue(string keyword)
        {
            return keyword != null && _shortNames.ContainsKey(keyword);
        }

        public static string ShortName(string keyword)
        {
            return HasValue(keyword) ? _shortNames[keyword] : "Comp";
        }
    }
}

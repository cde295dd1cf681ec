// Stand-in for the native pipeline calculation engine that ModPCLCalls drives (processing,
// set-back, unlock, error level, analysis type, model options, phases, CDM extension). The real
// engine is not part of this code and cannot be had here: this one records each request in
// Calls, in order, and computes nothing. Not the vendor's code.
using System.Collections.Generic;

namespace PleEngine;

public static class Engine
{
    /// <summary>Every request so far, as "Name arg1 arg2 ...".</summary>
    public static readonly List<string> Calls = new List<string>();

    private static int _lastFunction = -1;

    public static void Process(int function) { Record("Process", function); _lastFunction = function; }
    public static void SetBack(int function) => Record("SetBack", function);
    public static void UnLock(int function) => Record("UnLock", function);
    public static void SetErrorLevel(int level) => Record("SetErrorLevel", level);
    public static void SetAnalysisType(int analysisType, int option) => Record("SetAnalysisType", analysisType, option);
    public static void SetModelOption(string name, int option, int choice) => Record("SetModelOption", name, option, choice);
    public static void Phase(int phase) => Record("Phase", phase);
    public static void ExtendCDM(bool extend) => Record("ExtendCDM", extend);

    /// <summary>
    /// The last function asked to process, in thousandths as the engine reports it; status -1
    /// when none was asked yet.
    /// </summary>
    public static int GetLastFunction(out int function)
    {
        Record("GetLastFunction");
        function = _lastFunction * 1000;
        return _lastFunction < 0 ? -1 : 0;
    }

    private static void Record(string name, params object[] args) =>
        Calls.Add(args.Length == 0 ? name : name + " " + string.Join(" ", args));
}

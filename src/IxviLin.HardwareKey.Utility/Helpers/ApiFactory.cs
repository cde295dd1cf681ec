using System;
using CodeMeter;
using IxviLin.HardwareKey.Utility.Exceptions;

namespace IxviLin.HardwareKey.Utility.Helpers;

/// <summary>
/// Creates and holds the one CodeMeter API connection the program uses (port 22350 unless named).
/// </summary>
public static class ApiFactory
{
    public const int DefaultPort = 22350;

    /// <summary>The lowest CodeMeter runtime version a licence server may run.</summary>
    public const int MinimumRuntimeVersion = 5;

    private static ApiConnection _current;

    public static ApiConnection Current => _current ??= new ApiConnection(CmAccessOption.Local, null, DefaultPort);

    public static void CreateApi(CmAccessOption accessMode) => CreateApi(accessMode, null, DefaultPort);

    public static void CreateApi(CmAccessOption accessMode, string server, int port)
    {
        _current = new ApiConnection(accessMode, server, port);
    }

    public static void DisposeApi() => _current = null;

    /// <summary>Opens the runtime of a server (this machine's for Local); throws when it does not answer.</summary>
    internal static HCMSysEntry AccessServer(Api api, string server)
    {
        var handle = api.CmAccess2(CmAccessOption.Lan, new CmAccess2 { ServerName = server });
        if (handle == null)
        {
            var error = api.CmGetLastErrorCode();
            throw new NumberedException($"CodeMeter server '{server}' does not answer ({error}).", (int)error);
        }
        return handle;
    }

    /// <summary>True when the server answers and runs at least the minimum runtime version.</summary>
    public static bool ServerRuntimeVersionAllowed(string server)
    {
        try
        {
            var handle = AccessServer(Current.Api, server);
            var version = Current.Api.CmGetVersion(handle);
            Current.Api.CmRelease(handle);
            return version >= MinimumRuntimeVersion;
        }
        catch (NumberedException)
        {
            return false;
        }
    }
}

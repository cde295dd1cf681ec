using CodeMeter;

namespace IxviLin.HardwareKey.Utility.Helpers;

/// <summary>
/// The CodeMeter API in use, with the access mode and the server and port it talks to.
/// </summary>
public class ApiConnection
{
    public ApiConnection(CmAccessOption accessMode, string server, int port)
    {
        AccessMode = accessMode;
        Server = server;
        Port = port;
    }

    public Api Api { get; } = new Api();
    public CmAccessOption AccessMode { get; set; }
    public string Server { get; }
    public int Port { get; }
}

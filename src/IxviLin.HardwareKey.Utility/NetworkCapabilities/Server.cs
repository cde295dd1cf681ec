namespace IxviLin.HardwareKey.Network.NetworkCapabilities;

/// <summary>
/// A CodeMeter licence server; Usable tells whether its runtime meets the requirements.
/// </summary>
public class Server
{
    public Server(string ip, string name, bool usable)
    {
        IP = ip;
        Name = name;
        Usable = usable;
    }

    public string IP { get; set; }
    public string Name { get; set; }
    public bool Usable { get; set; }
}

using System.Collections.Generic;
using System.Linq;
using System.Net;
using CodeMeter;
using IxviLin.HardwareKey.Utility.Helpers;

namespace IxviLin.HardwareKey.Network.NetworkCapabilities;

/// <summary>
/// Asks CodeMeter for the licence servers on the network and the boxes on a server.
/// </summary>
public class NetworkScanner
{
    private readonly Api _api = ApiFactory.Current.Api;

    /// <summary>The servers that answer on the network (not this machine, which is searched anyway).</summary>
    public List<Server> FindServers()
    {
        var servers = new List<Server>();
        var handle = _api.CmAccess2(CmAccessOption.Lan, new CmAccess2());
        if (handle == null) return servers;
        var names = new string[256];
        var count = _api.CmGetServers(handle, names);
        _api.CmRelease(handle);
        foreach (var name in names.Take(count))
        {
            var ip = Dns.GetHostAddresses(name).FirstOrDefault()?.ToString() ?? name;
            servers.Add(new Server(ip, name, true));
        }
        return servers;
    }

    /// <summary>The boxes attached to the server; throws when the server does not answer.</summary>
    public CmBoxInfo[] GetAvailableDongles(string ip)
    {
        var handle = ApiFactory.AccessServer(_api, ip);
        var boxes = new CmBoxInfo[256];
        var count = _api.CmGetBoxes(handle, boxes);
        _api.CmRelease(handle);
        return boxes.Take(count).ToArray();
    }

    /// <summary>The name given to the box; throws when the server does not answer.</summary>
    public string GetCmDongleName(string ip, uint serialNumber, ushort boxMask)
    {
        var handle = ApiFactory.AccessServer(_api, ip);
        var name = _api.CmGetBoxName(handle, new CmBoxInfo { BoxMask = boxMask, SerialNumber = serialNumber });
        _api.CmRelease(handle);
        return name ?? "";
    }
}

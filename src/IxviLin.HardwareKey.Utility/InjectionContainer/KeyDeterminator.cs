using System.Linq;
using CodeMeter;
using IxviLin.Common.UserSettings;
using IxviLin.Common.Utils;
using IxviLin.HardwareKey.Entities;
using IxviLin.HardwareKey.Utility.Helpers;

namespace IxviLin.HardwareKey.Utility.InjectionContainer;

/// <summary>
/// Fills InstanceContainer: the CodeMeter settings, and the key module for the kind of key found.
/// </summary>
public static class KeyDeterminator
{
    /// <summary>
    /// The settings come from what the program holds in plain form: the firm code, the licence
    /// server and the default licence saved in the user settings.
    /// </summary>
    public static void InjectCodeMeterSettings()
    {
        var user = GlobalSettings.Instance;
        var settings = new CodeMeterSettings
        {
            FirmCode = LicenseDataBuilder.FirmCode,
            IpAddress = string.IsNullOrEmpty(user.LicenseServerIP) ? user.LicenseServerName : user.LicenseServerIP,
            Port = ApiFactory.DefaultPort,
            ProductCode = uint.TryParse(user.LicenseCode, out var code) ? code : 0,
            Type = LicenseType.Network
        };
        if (!string.IsNullOrEmpty(user.LicenseDongleSerial))
        {
            settings.BoxMask = ModKeySerial.GetBoxMask(user.LicenseDongleSerial);
            settings.SerialNumber = ModKeySerial.GetSerialNumber(user.LicenseDongleSerial);
        }
        InstanceContainer.CodeMeterSettings = settings;
    }

    private static CmBoxInfo[] LocalBoxes()
    {
        var api = ApiFactory.Current.Api;
        var handle = api.CmAccess2(CmAccessOption.Local, new CmAccess2());
        if (handle == null) return new CmBoxInfo[0];
        var boxes = new CmBoxInfo[256];
        var count = api.CmGetBoxes(handle, boxes);
        api.CmRelease(handle);
        return boxes.Take(count).ToArray();
    }

    /// <summary>
    /// With LAN allowed a network licence is looked for (the licence dialog chooses it). Otherwise
    /// the key on this machine decides; with no key at all the standard single-key module checks,
    /// and reports the missing key.
    /// </summary>
    public static void DetermineKeyModuleInjection()
    {
        var settings = InstanceContainer.CodeMeterSettings;
        if (GlobalSettings.Instance.AllowLAN) settings.Type = LicenseType.Network;
        else settings.Type = LocalBoxes().Length == 0 ? LicenseType.Standard : KeyFormat();
        EventLogger.LogInfo("Key type: " + settings.Type, EventLogger.NetworkEvent);

        if (settings.Type == LicenseType.Standard) InjectStandardSingleKeyModule();
        else if (settings.Type == LicenseType.Classic) InjectClassicSingleKeyModule();
        else InstanceContainer.KeyModule = new KeyModule(LicenseType.Network);
    }

    /// <summary>
    /// The format of the key on this machine: a key whose items carry the licence text
    /// ("license:...") has the current format (Network), one with this firm's products but no
    /// licence text is a standard single key, one without them a classic key. With no key there is
    /// no old format to handle, so the current one is reported.
    /// </summary>
    public static LicenseType KeyFormat()
    {
        var box = LocalBoxes().FirstOrDefault();
        if (box == null) return LicenseType.Network;
        var api = ApiFactory.Current.Api;
        var handle = api.CmAccess2(CmAccessOption.Local, new CmAccess2());
        var entries = new CmBoxEntry[256];
        var count = handle == null ? 0 : api.CmGetBoxContents(handle, LicenseDataBuilder.FirmCode, box, entries);
        if (handle != null) api.CmRelease(handle);
        if (entries.Take(count).Any(e => (e.Text ?? "").ToLower().StartsWith("license"))) return LicenseType.Network;
        return count > 0 ? LicenseType.Standard : LicenseType.Classic;
    }

    public static void InjectStandardSingleKeyModule() => InstanceContainer.KeyModule = new KeyModule(LicenseType.Standard);

    public static void InjectClassicSingleKeyModule() => InstanceContainer.KeyModule = new KeyModule(LicenseType.Classic);

    /// <summary>Legacy Fortran programs read the same single key, so it stays open when this program closes.</summary>
    public static void InjectSingleKeyFortran() => InstanceContainer.KeyModule.ReleaseOnClose = false;
}

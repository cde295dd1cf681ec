using System;
using CodeMeter;
using IxviLin.Common.Utils;
using IxviLin.HardwareKey.Entities;
using IxviLin.HardwareKey.Entities.LicenseInfo;
using IxviLin.HardwareKey.Utility.Exceptions;
using IxviLin.HardwareKey.Utility.Helpers;

namespace IxviLin.HardwareKey.Utility;

/// <summary>
/// Checks and holds the licence named by InstanceContainer.CodeMeterSettings through CodeMeter. A
/// network key goes through the server the settings name, a single key (classic or standard) through
/// the local runtime.
/// </summary>
public class KeyModule
{
    public KeyModule(LicenseType keyType) { KeyType = keyType; }

    public LicenseType KeyType { get; }

    /// <summary>False when legacy Fortran programs use the same key, so closing leaves it open.</summary>
    public bool ReleaseOnClose { get; set; } = true;

    public LicenseData License { get; set; }

    /// <summary>Why the last check or lock failed; Nothing after a successful check.</summary>
    public Exception InitError { get; set; }

    public Heartbeat Heartbeat { get; } = new Heartbeat();

    private HCMSysEntry Access()
    {
        var settings = InstanceContainer.CodeMeterSettings;
        var mode = KeyType == LicenseType.Network ? ApiFactory.Current.AccessMode : CmAccessOption.Local;
        return ApiFactory.Current.Api.CmAccess2(mode, new CmAccess2
        {
            FirmCode = settings.FirmCode,
            ProductCode = settings.ProductCode,
            FeatureCode = settings.FeatureCode,
            ServerName = settings.IpAddress,
            CmBoxInfo = settings.SerialNumber == 0 ? null : new CmBoxInfo { BoxMask = settings.BoxMask, SerialNumber = settings.SerialNumber }
        });
    }

    public void CheckLicense()
    {
        InitError = null;
        var handle = Access();
        if (handle == null)
        {
            var error = ApiFactory.Current.Api.CmGetLastErrorCode();
            InitError = new NumberedException($"No valid IxviLin licence: the hardware key refused access ({error}).", (int)error);
            EventLogger.LogError("KeyModule.CheckLicense: " + InitError.Message, EventLogger.NetworkEvent);
            return;
        }
        ApiFactory.Current.Api.CmRelease(handle);
    }

    public void LockLicense()
    {
        if (Heartbeat.Handle == null) Heartbeat.Handle = Access();
    }

    public void WibuKeyClose()
    {
        if (Heartbeat.Handle == null || !ReleaseOnClose) return;
        var handle = Heartbeat.Handle;
        Heartbeat.Handle = null;
        if (!ApiFactory.Current.Api.CmRelease(handle))
            throw new CloseFailedException("Unable to release the hardware key.", ApiFactory.Current.Api.CmGetLastErrorCode().ToString());
    }

    /// <summary>True when a licence is held and its modules text names the module, e.g. "d#".</summary>
    public bool IsLicensed(string module) =>
        Heartbeat.Handle != null && License?.Modules != null && License.Modules.IndexOf(module, StringComparison.OrdinalIgnoreCase) >= 0;

    public string ClientDescription() => License == null ? "no licence" : License.License + " " + License.Serial;
}

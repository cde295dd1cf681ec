/*
 * Checks the dongle serial text helpers and the choice of key module from AllowLAN. AllowLAN is
 * restored afterwards because GlobalSettings.Instance is shared.
 */
using IxviLin.Common.UserSettings;
using IxviLin.HardwareKey.Entities;
using IxviLin.HardwareKey.Utility;
using IxviLin.HardwareKey.Utility.Exceptions;
using IxviLin.HardwareKey.Utility.InjectionContainer;
using Xunit;

namespace IxviLin.HardwareKey.Tests;

public class KeyTests
{
    [Fact]
    public void ModKeySerial_GivesTheDongleSerialText_AndItsPartsBack()
    {
        var text = ModKeySerial.FullSerial(3, 12345);
        Assert.Equal(new DongleSerial(3, 12345).ToString(), text);
        Assert.Equal((ushort)3, ModKeySerial.GetBoxMask(text));
        Assert.Equal(12345u, ModKeySerial.GetSerialNumber(text));
    }

    [Theory]
    [InlineData(true, LicenseType.Network)]
    [InlineData(false, LicenseType.Standard)]
    public void KeyModule_ChosenByAllowLan_IsRefusedByCodeMeter(bool allowLan, LicenseType expected)
    {
        var before = GlobalSettings.Instance.AllowLAN;
        GlobalSettings.Instance.AllowLAN = allowLan;
        try
        {
            // The settings must be injected before the key module is determined. AllowLAN true
            // gives a network licence; false gives a standard one.
            KeyDeterminator.InjectCodeMeterSettings();
            KeyDeterminator.DetermineKeyModuleInjection();
            Assert.Equal(expected, InstanceContainer.CodeMeterSettings.Type);

            var key = InstanceContainer.KeyModule;
            // In this run the module refuses. After checking and locking, InitError is a
            // NumberedException, there is no heartbeat handle, and "d#" is not licensed.
            key.CheckLicense();
            key.LockLicense();
            Assert.IsType<NumberedException>(key.InitError);
            Assert.Null(key.Heartbeat.Handle);
            Assert.False(key.IsLicensed("d#"));
        }
        finally
        {
            GlobalSettings.Instance.AllowLAN = before;
        }
    }
}

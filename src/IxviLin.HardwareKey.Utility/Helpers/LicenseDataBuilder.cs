/*
 * Each read opens the server's runtime through ApiFactory, fetches up to 256 box entries for the
 * firm code, and releases the handle before checking the result. GetAvailableProductCodes
 * collapses the entries to one LicenseData per product code. AddLicenseDetails fills a licence
 * with the items of its product code and marks it initialized. Both methods reread the box on
 * every call.
 */
using System.Collections.Generic;
using System.Linq;
using CodeMeter;
using IxviLin.HardwareKey.Entities.LicenseInfo;
using IxviLin.HardwareKey.Utility.Exceptions;

namespace IxviLin.HardwareKey.Utility.Helpers;

/// <summary>
/// Reads the IxviLin licences (firm code 100156) of one box on one server.
/// </summary>
public class LicenseDataBuilder
{
    public const uint FirmCode = 100156;

    private readonly string _server;
    private readonly CmBoxInfo _box;

    public LicenseDataBuilder(string server, ushort boxMask, uint serialNumber)
    {
        _server = server;
        _box = new CmBoxInfo { BoxMask = boxMask, SerialNumber = serialNumber };
    }

    private CmBoxEntry[] ReadEntries()
    {
        var api = ApiFactory.Current.Api;
        var handle = ApiFactory.AccessServer(api, _server);
        // The buffer is fixed at 256 entries; the returned count says how many were filled, and
        // only those are kept.
        var entries = new CmBoxEntry[256];
        var count = api.CmGetBoxContents(handle, FirmCode, _box, entries);
        // The error code is taken before CmRelease so that it belongs to the box read.
        var error = api.CmGetLastErrorCode();
        api.CmRelease(handle);
        // Zero entries with no error is an empty box and gives an empty array; zero entries with
        // an error throws with the CodeMeter error number.
        if (count == 0 && error != CmError.CMERROR_NO_ERROR)
            throw new NumberedException($"Unable to read the box {_box.BoxMask}-{_box.SerialNumber} ({error}).", (int)error);
        return entries.Take(count).ToArray();
    }

    /// <summary>One licence per product code in the box, keyed by the product code's text.</summary>
    public Dictionary<string, LicenseData> GetAvailableProductCodes(CmBoxInfo box)
    {
        var licenses = new Dictionary<string, LicenseData>();
        // Distinct keeps Add from throwing when a product code repeats across several entries.
        foreach (var code in ReadEntries().Select(e => e.ProductCode).Distinct())
            licenses.Add(code.ToString(), new LicenseData(box.BoxMask, box.SerialNumber, FirmCode, code));
        return licenses;
    }

    /// <summary>Adds the licence's product items (texts, feature maps) to it.</summary>
    public void AddLicenseDetails(LicenseData license)
    {
        var items = ReadEntries().Where(e => e.ProductCode == license.ProductCode).Select(e =>
            new LicenseItem(_box.BoxMask, _box.SerialNumber, FirmCode, e.ProductCode, e.ProductItemReference)
            {
                Text = e.Text ?? "",
                FeatureMap = e.FeatureMap,
                UnitCounter = e.UnitCounter
            }).ToArray();
        license.AddLicenseItems(items);
        // The licence is marked as found and initialized only after its items are added.
        license.IsLost = false;
        license.IsInitialized = true;
    }
}

/*
 * Key names for the license and modules entries, visible only within this assembly.
 */
namespace IxviLin.HardwareKey.Entities
{
    class Constants
    {
        internal const string ModulesKey = "modules";
        internal const string LicenseKey = "license";
    }
}

/*
 * A named on/off flag, used in the saved feature list.
 */
namespace IxviLin.Common.Visualisation3d.Core.Entities.PersistantSettings
{
    public class KeyValue
    {
        public string Key { get; set; }
        public bool Value { get; set; }
    }
}

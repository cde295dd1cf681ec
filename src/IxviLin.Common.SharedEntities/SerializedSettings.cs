/*
 * Settings record that pairs a name with its content held as an XML string.
 */
namespace IxviLin.Common.SharedEntities
{
    public class SerializedSettings
    {
        public string Name { get; set; }

        public string XmlContent { get; set; }
    }
}

// Stand-in for Infragistics.Win.ValueListItem (see README): an entry of a combo editor.
namespace Infragistics.Win
{
    public class ValueListItem
    {
        public ValueListItem(object dataValue) { DataValue = dataValue; }
        public object DataValue { get; set; }
        public Appearance Appearance { get; set; } = new Appearance();
        public override string ToString() => DataValue?.ToString() ?? string.Empty;
    }
}

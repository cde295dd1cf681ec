namespace Infragistics.Win
{
    /// <summary>Stand-in: an item of a combo editor or option set (value and shown text).</summary>
    public class ValueListItem
    {
        public ValueListItem() { }
        public ValueListItem(object dataValue) : this(dataValue, dataValue?.ToString()) { }
        public ValueListItem(object dataValue, string displayText) { DataValue = dataValue; DisplayText = displayText; }
        public object DataValue { get; set; }
        public string DisplayText { get; set; }
        public System.Windows.Forms.CheckState CheckState { get; set; }
        public object Tag { get; set; }
        public Appearance Appearance { get; set; } = new Appearance();
        public override string ToString() => DisplayText ?? DataValue?.ToString() ?? "";
    }
}

// Stand-in for Infragistics.Win.ValueList (see README): a list of value items.
namespace Infragistics.Win
{
    public class ValueList
    {
        public ValueList(ValueListItemsCollection items) { ValueListItems = items; }
        public ValueListItemsCollection ValueListItems { get; }
    }
}

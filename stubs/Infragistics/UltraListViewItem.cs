// Stand-in for Infragistics.Win.UltraWinListView.UltraListViewItem (see README): a WinForms list
// view item holding its value.
namespace Infragistics.Win.UltraWinListView
{
    public class UltraListViewItem : System.Windows.Forms.ListViewItem
    {
        private object _value;

        public UltraListViewItem(object value) : base(value?.ToString() ?? string.Empty) { _value = value; }

        public object Value
        {
            get => _value;
            set { _value = value; Text = value?.ToString() ?? string.Empty; }
        }

        public Appearance Appearance { get; set; } = new Appearance();
    }
}

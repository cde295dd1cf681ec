// Stand-in for Infragistics' UltraFormattedLinkLabel: a WinForms Label showing its Value with the
// formatting tags taken out.
namespace Infragistics.Win.FormattedLinkLabel
{
    public class UltraFormattedLinkLabel : System.Windows.Forms.Label
    {
        private object _value;

        public bool UseAppStyling { get; set; } = true;
        public DefaultableBoolean UseFlatMode { get; set; }
        public DefaultableBoolean UseOsThemes { get; set; }

        public object Value
        {
            get => _value;
            set
            {
                _value = value;
                Text = System.Text.RegularExpressions.Regex.Replace(value?.ToString() ?? "", "<[^>]*>", "");
            }
        }
    }
}

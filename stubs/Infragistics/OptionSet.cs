// Stand-in for Infragistics.Win.UltraWinToolbars.OptionSet (see README): state buttons of one set
// are checked one at a time; AllowAllUp lets the checked one be unchecked.
namespace Infragistics.Win.UltraWinToolbars
{
    public class OptionSet
    {
        public OptionSet(string key) { Key = key; }

        public string Key { get; }
        public bool AllowAllUp { get; set; } = true;
    }
}

// Stand-in for Infragistics.Win.Misc.UltraButton (see README): a WinForms button.
namespace Infragistics.Win.Misc
{
    public class UltraButton : System.Windows.Forms.Button
    {
    }
}

// Stand-in for Infragistics.Win.Misc.UltraButton: a WinForms button. Not the vendor's code.
namespace Infragistics.Win.Misc
{
    public class UltraButton : System.Windows.Forms.Button
    {
    }
}

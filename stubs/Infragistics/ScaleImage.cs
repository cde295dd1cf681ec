// Stand-in for Infragistics.Win.ScaleImage (see README).
namespace Infragistics.Win
{
    public enum ScaleImage { OnlyWhenNeeded = 0, Never, Always }
}

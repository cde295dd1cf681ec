namespace Infragistics.Win
{
    public enum ImageBackgroundStyle { Default, Centered, Stretched, Tiled }
}

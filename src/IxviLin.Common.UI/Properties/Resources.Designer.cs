namespace IxviLin.Common.UI.Properties
{
    /// <summary>
    /// The part's images, from Properties/Resources.resx.
    /// </summary>
    internal static class Resources
    {
        private static global::System.Resources.ResourceManager resourceMan;

        internal static global::System.Resources.ResourceManager ResourceManager =>
            resourceMan ??= new global::System.Resources.ResourceManager("IxviLin.Common.UI.Properties.Resources", typeof(Resources).Assembly);

        internal static global::System.Drawing.Bitmap Feature_Primary_16 => (global::System.Drawing.Bitmap)ResourceManager.GetObject("Feature_Primary_16");

        internal static global::System.Drawing.Bitmap Feature_Primary_32 => (global::System.Drawing.Bitmap)ResourceManager.GetObject("Feature_Primary_32");

        internal static global::System.Drawing.Bitmap Feature_Secondary_32 => (global::System.Drawing.Bitmap)ResourceManager.GetObject("Feature_Secondary_32");
    }
}

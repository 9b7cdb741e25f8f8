namespace Miridor.Addins.OutlookV2.Properties
{
    /// <summary>The resources of the add-in (Resources.resx): the search button's image.</summary>
    internal class Resources
    {
        private static System.Resources.ResourceManager resourceMan;

        internal static System.Resources.ResourceManager ResourceManager =>
            resourceMan ??= new System.Resources.ResourceManager("Miridor.Addins.OutlookV2.Properties.Resources", typeof(Resources).Assembly);

        internal static System.Drawing.Bitmap ico_search => (System.Drawing.Bitmap)ResourceManager.GetObject("ico_search");
    }
}

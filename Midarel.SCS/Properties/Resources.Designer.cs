namespace Midarel.SCS.Properties
{
    /// <summary>
    /// ツールバーとメニューの画像リソースです（My/Resources/Resources.Designer.vb の C# 版）。
    /// </summary>
    internal static class Resources
    {
        private static global::System.Resources.ResourceManager resourceMan;

        internal static global::System.Resources.ResourceManager ResourceManager
        {
            get
            {
                if (object.ReferenceEquals(resourceMan, null))
                {
                    resourceMan = new global::System.Resources.ResourceManager("Midarel.SCS.Properties.Resources", typeof(Resources).Assembly);
                }
                return resourceMan;
            }
        }

        internal static global::System.Drawing.Bitmap DownloadFile16 { get { return (global::System.Drawing.Bitmap)ResourceManager.GetObject("DownloadFile16"); } }
        internal static global::System.Drawing.Bitmap UploadFile16 { get { return (global::System.Drawing.Bitmap)ResourceManager.GetObject("UploadFile16"); } }
        internal static global::System.Drawing.Bitmap Save16 { get { return (global::System.Drawing.Bitmap)ResourceManager.GetObject("Save16"); } }
        internal static global::System.Drawing.Bitmap Exit { get { return (global::System.Drawing.Bitmap)ResourceManager.GetObject("Exit"); } }
        internal static global::System.Drawing.Bitmap Level { get { return (global::System.Drawing.Bitmap)ResourceManager.GetObject("Level"); } }
    }
}

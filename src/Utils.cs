namespace Inventory
{
    /// <summary>
    /// Device checks read by the XAML. A desktop is neither an iOS 18 device nor a 1080-wide phone.
    /// </summary>
    public static class Utils
    {
        public static bool IsOS18OrGreater = false;
        public static bool Is1080WidthDevice = false;
    }
}

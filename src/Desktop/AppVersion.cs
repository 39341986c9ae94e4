using System.Globalization;

namespace Inventory.Desktop
{
    /// <summary>The app's version and build from its assembly, the language from the user's culture.</summary>
    public class AppVersion : IAppVersion
    {
        public string GetVersion()
        {
            var v = typeof(App).Assembly.GetName().Version;
            return v.Major + "." + v.Minor + "." + v.Build;
        }

        public string GetBuild()
        {
            return typeof(App).Assembly.GetName().Version.Revision.ToString();
        }

        public string Language()
        {
            return CultureInfo.CurrentUICulture.TwoLetterISOLanguageName;
        }
    }
}

using System;
using System.IO;
using Xamarin.Essentials;
using Xamarin.Forms;

namespace Inventory.Desktop
{
    /// <summary>
    /// The app's files on the desktop: databases in the data folder, the bundled databases copied
    /// from beside the program, exports in the data folder's "exports" folder.
    /// </summary>
    public class FileHelper : IFileHelper
    {
        static readonly string[] bundled = { "ItemsReference.db3", "PackItems.db3" };
        readonly string dataDir;

        public FileHelper(string dataDir)
        {
            this.dataDir = dataDir;
        }

        /// <summary>A bundled database is copied on first use, as the phone's install does.</summary>
        public string GetLocalDBFilePath(string filename)
        {
            Directory.CreateDirectory(dataDir);
            string path = Path.Combine(dataDir, filename);
            if (!File.Exists(path) && Array.IndexOf(bundled, filename) >= 0)
            {
                CopyDatabaseFromBundle(filename);
            }
            return path;
        }

        /// <summary>
        /// Overwrites the file in place, so a connection the app keeps open sees the new data. The
        /// reference database comes in its metric copy while the "metric" setting is on.
        /// </summary>
        public void CopyDatabaseFromBundle(string filename)
        {
            string source = Path.Combine(AppContext.BaseDirectory, filename);
            string metric = Path.Combine(AppContext.BaseDirectory, Path.GetFileNameWithoutExtension(filename) + ".metric" + Path.GetExtension(filename));
            if (Preferences.Get("metric", false) && File.Exists(metric))
            {
                source = metric;
            }
            Directory.CreateDirectory(dataDir);
            File.Copy(source, Path.Combine(dataDir, filename), true);
        }

        public string ReadFromFile(string path)
        {
            return File.ReadAllText(path);
        }

        public void ExportFile(string filename, string contents)
        {
            string folder = Path.Combine(dataDir, "exports");
            Directory.CreateDirectory(folder);
            string path = Path.Combine(folder, filename);
            File.WriteAllText(path, contents);
            FormsHost.UiLoop.Current?.Notice("saved " + path);
            MessagingCenter.Send(new InventoryExportedMessage(), InventoryExportedMessage.channel);
        }

        /// <summary>The camera is the host's: it scans an image file the user names.</summary>
        public bool HasCamera()
        {
            return true;
        }
    }
}

using System;
using System.IO;
using FormsHost;
using Xamarin.Essentials;
using Xamarin.Forms;
using ZXing.Net.Mobile.Forms;

namespace Inventory.Desktop
{
    /// <summary>
    /// Starts the phone app on the desktop: Inventory.Desktop [--data DIR] [FILE]. The data folder
    /// is --data, else $INVENTORY_DATA, else ~/.local/share/Inventory. A FILE is opened with the
    /// app, as a phone's "open with" does. The page shows as text; commands come from standard input.
    /// </summary>
    public static class Program
    {
        public static int Main(string[] args)
        {
            string dataDir = null, file = null;
            for (int i = 0; i < args.Length; i++)
            {
                if (args[i] == "--data" && i + 1 < args.Length) dataDir = args[++i];
                else if (args[i] == "--help" || args[i] == "-h")
                {
                    Console.WriteLine("usage: Inventory.Desktop [--data DIR] [FILE]\n" + HostSession.Help + "\n  network on|off        the device's Internet connection");
                    return 0;
                }
                else file = args[i];
            }
            if (string.IsNullOrEmpty(dataDir)) dataDir = Environment.GetEnvironmentVariable("INVENTORY_DATA");
            if (string.IsNullOrEmpty(dataDir)) dataDir = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "Inventory");

            var session = new HostSession(Path.GetFullPath(dataDir));
            session.Run(() => CreateApp(session), Console.In, Console.Out, file == null ? (Action)null : () => Open(file));
            return 0;
        }

        /// <summary>What a phone's platform project does before the app runs: its services, then App.</summary>
        public static App CreateApp(HostSession session)
        {
            FileSystem.AppDataDirectory = session.DataDir;
            FilePicker.PickHandler = options => HostSession.RequestFileAsync(options?.PickerTitle ?? "choose a file");
            DependencyService.RegisterSingleton<IFileHelper>(new FileHelper(session.DataDir));
            DependencyService.RegisterSingleton<IAppVersion>(new AppVersion());
            DependencyService.RegisterSingleton<INotifications>(new Notifications());

            // The camera: a scanning view decodes the image file the user gives.
            session.Status = () => ZXingScannerView.Current != null ? "camera is scanning: give an image with: file PATH" : null;
            session.FileHandler = path =>
            {
                if (ZXingScannerView.Current == null) return null;
                var result = ZXingScannerView.Current.ScanFile(path);
                return result == null ? "no barcode found in " + path : "scanned " + result.Text;
            };
            session.ExtraCommands["network"] = state =>
            {
                Connectivity.SetNetworkAccess(state.Trim() == "off" ? NetworkAccess.None : NetworkAccess.Internet);
                return "network " + Connectivity.NetworkAccess;
            };
            return new App();
        }

        /// <summary>A phone's "open with": Home asks to import the file; before Home exists, the welcome page imports it.</summary>
        public static void Open(string path)
        {
            if (App.Current.MainPage is MainTabbedPage) App.startPage.loadDataFromSentFile(Path.GetFullPath(path));
            else MessagingCenter.Send(new InventoryImportMessage { filepath = Path.GetFullPath(path) }, "InventoryImportMessage");
        }
    }
}

// Stand-in for the phone's Xamarin.Forms platform: the services a platform project hands to Forms
// (IPlatformServices, ISystemResourcesProvider, Device.Info), here for a desktop text host.
using System;
using System.IO;
using System.Net.Http;
using System.Reflection;
using System.Security.Cryptography;
using System.Text;
using System.Threading;
using System.Threading.Tasks;
using Xamarin.Forms;
using Xamarin.Forms.Internals;

namespace FormsHost
{
    public class PlatformServices : IPlatformServices
    {
        static readonly HttpClient http = new HttpClient();
        readonly string dataDir;

        public PlatformServices(string dataDir) { this.dataDir = dataDir; }

        public bool IsInvokeRequired => !UiLoop.Current.IsUiThread;

        // Neither iOS nor Android: the app takes its "other platform" branches.
        public string RuntimePlatform => "Desktop";

        /// <summary>
        /// The theme here is always Light, unlike the phone platforms, which report the device's
        /// current setting.
        /// </summary>
        public OSAppTheme RequestedTheme => OSAppTheme.Light;

        public void BeginInvokeOnMainThread(Action action) => UiLoop.Current.Post(action);

        public Ticker CreateTicker() => new HostTicker();

        public Assembly[] GetAssemblies() => AppDomain.CurrentDomain.GetAssemblies();

        public string GetHash(string input) => GetMD5Hash(input);

        public string GetMD5Hash(string input)
        {
            var bytes = MD5.HashData(Encoding.UTF8.GetBytes(input));
            var sb = new StringBuilder();
            foreach (var b in bytes) sb.Append(b.ToString("x2"));
            return sb.ToString();
        }

        /// <summary>
        /// Every name gives Color.Default in this stub, whereas the phone platforms resolve their
        /// own system color names.
        /// </summary>
        public Color GetNamedColor(string name) => Color.Default;

        public double GetNamedSize(NamedSize size, Type targetElementType, bool useOldSizes)
        {
            switch (size)
            {
                case NamedSize.Micro: return 10;
                case NamedSize.Small: case NamedSize.Caption: return 12;
                case NamedSize.Medium: return 17;
                case NamedSize.Large: return 22;
                case NamedSize.Title: return 20;
                case NamedSize.Body: case NamedSize.Subtitle: return 16;
                default: return 14;
            }
        }

        // A plain estimate: text views are as wide as their characters, everything else a small box.
        public SizeRequest GetNativeSize(VisualElement view, double widthConstraint, double heightConstraint)
        {
            string text = (view as Label)?.Text ?? (view as Button)?.Text ?? (view as Entry)?.Text ?? "";
            var size = new Size(Math.Min(widthConstraint, Math.Max(20, text.Length * 8)), 20);
            return new SizeRequest(size);
        }

        public async Task<Stream> GetStreamAsync(Uri uri, CancellationToken cancellationToken)
        {
            var response = await http.GetAsync(uri, cancellationToken);
            response.EnsureSuccessStatusCode();
            return await response.Content.ReadAsStreamAsync();
        }

        public IIsolatedStorageFile GetUserStoreForApplication() => new IsolatedStorage(Path.Combine(dataDir, "isolated"));

        /// <summary>
        /// No browser opens here: the link only becomes a notice, whereas the phone platforms hand
        /// it to the system to open.
        /// </summary>
        public void OpenUriAction(Uri uri) => UiLoop.Current.Notice("open " + uri);

        public void QuitApplication() => UiLoop.Current.Stop();

        public void StartTimer(TimeSpan interval, Func<bool> callback)
        {
            var loop = UiLoop.Current;
            Timer timer = null;
            timer = new Timer(_ => loop.Post(() =>
            {
                if (!callback()) timer.Dispose();
                else timer.Change(interval, Timeout.InfiniteTimeSpan);
            }, tick: true), null, interval, Timeout.InfiniteTimeSpan);
            loop.Track(timer);
        }
    }

    /// <summary>Animation clock: signals every 16 ms on the UI thread while animations run.</summary>
    class HostTicker : Ticker
    {
        Timer timer;

        protected override void EnableTimer()
        {
            var loop = UiLoop.Current;
            timer = new Timer(_ => loop.Post(() => SendSignals(-1), tick: true), null, 16, 16);
            loop.Track(timer);
        }

        protected override void DisableTimer()
        {
            timer?.Dispose();
            timer = null;
        }
    }

    class IsolatedStorage : IIsolatedStorageFile
    {
        readonly string root;
        public IsolatedStorage(string root) { this.root = root; }
        string P(string path) => Path.Combine(root, path);

        public Task CreateDirectoryAsync(string path) { Directory.CreateDirectory(P(path)); return Task.CompletedTask; }
        public Task<bool> GetDirectoryExistsAsync(string path) => Task.FromResult(Directory.Exists(P(path)));
        public Task<bool> GetFileExistsAsync(string path) => Task.FromResult(File.Exists(P(path)));
        public Task<DateTimeOffset> GetLastWriteTimeAsync(string path) => Task.FromResult(new DateTimeOffset(File.GetLastWriteTimeUtc(P(path))));
        public Task<Stream> OpenFileAsync(string path, FileMode mode, FileAccess access) => OpenFileAsync(path, mode, access, FileShare.Read);
        public Task<Stream> OpenFileAsync(string path, FileMode mode, FileAccess access, FileShare share)
        {
            Directory.CreateDirectory(Path.GetDirectoryName(P(path)));
            return Task.FromResult<Stream>(new FileStream(P(path), mode, access, share));
        }
    }

    class SystemResourcesProvider : ISystemResourcesProvider
    {
        public IResourceDictionary GetSystemResources()
        {
            // Each system style here is an empty Label style with no setters, unlike the phone
            // platforms' styles, which set fonts.
            var dictionary = new ResourceDictionary();
            foreach (var key in new[] { Device.Styles.TitleStyleKey, Device.Styles.SubtitleStyleKey, Device.Styles.BodyStyleKey,
                                        Device.Styles.ListItemTextStyleKey, Device.Styles.ListItemDetailTextStyleKey, Device.Styles.CaptionStyleKey })
                dictionary[key] = new Style(typeof(Label));
            return dictionary;
        }
    }

    class HostDeviceInfo : DeviceInfo
    {
        /// <summary>
        /// These sizes are fixed here; on a phone they come from the device's screen.
        /// </summary>
        public override Size PixelScreenSize => new Size(1080, 1920);
        public override Size ScaledScreenSize => new Size(360, 640);
        public override double ScalingFactor => 3;
    }
}

// Stand-in for Xamarin.Essentials, written for this project: only the members the phone app calls.
// The device services are done on the desktop: preferences in a JSON file under the app's data
// folder, the main thread through Xamarin.Forms, a file picker that asks the host for a path, and a
// launcher and share sheet that report what they open.
using System;
using System.Collections.Generic;
using System.IO;
using System.Text.Json;
using System.Threading.Tasks;

namespace Xamarin.Essentials
{
    public static class FileSystem
    {
        static string appDataDirectory;

        /// <summary>The app's data folder; the desktop head sets it at start.</summary>
        public static string AppDataDirectory
        {
            get => appDataDirectory ?? Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "Inventory");
            set => appDataDirectory = value;
        }

        public static string CacheDirectory
        {
            get { var dir = Path.Combine(AppDataDirectory, "cache"); Directory.CreateDirectory(dir); return dir; }
        }
    }

    /// <summary>Key/value settings kept in preferences.json in the app's data folder.</summary>
    public static class Preferences
    {
        static readonly object sync = new object();
        static string loadedPath;
        static Dictionary<string, string> values;

        static Dictionary<string, string> Values
        {
            get
            {
                var path = Path.Combine(FileSystem.AppDataDirectory, "preferences.json");
                if (path != loadedPath)
                {
                    values = File.Exists(path) ? JsonSerializer.Deserialize<Dictionary<string, string>>(File.ReadAllText(path)) : new Dictionary<string, string>();
                    loadedPath = path;
                }
                return values;
            }
        }

        static void Save()
        {
            Directory.CreateDirectory(Path.GetDirectoryName(loadedPath));
            File.WriteAllText(loadedPath, JsonSerializer.Serialize(values));
        }

        static string GetString(string key)
        {
            lock (sync) return Values.TryGetValue(key, out var v) ? v : null;
        }

        static void SetString(string key, string value)
        {
            lock (sync)
            {
                if (value == null) Values.Remove(key); else Values[key] = value;
                Save();
            }
        }

        public static bool ContainsKey(string key) { lock (sync) return Values.ContainsKey(key); }

        public static void Remove(string key) => SetString(key, null);

        public static string Get(string key, string defaultValue) => GetString(key) ?? defaultValue;
        public static bool Get(string key, bool defaultValue) => bool.TryParse(GetString(key), out var v) ? v : defaultValue;
        public static int Get(string key, int defaultValue) => int.TryParse(GetString(key), out var v) ? v : defaultValue;
        public static DateTime Get(string key, DateTime defaultValue) => long.TryParse(GetString(key), out var v) ? DateTime.FromBinary(v) : defaultValue;

        public static void Set(string key, string value) => SetString(key, value);
        public static void Set(string key, bool value) => SetString(key, value.ToString());
        public static void Set(string key, int value) => SetString(key, value.ToString());
        public static void Set(string key, DateTime value) => SetString(key, value.ToBinary().ToString());
    }

    /// <summary>What the reference assembly throws; every member here is implemented, so none throws it.</summary>
    public class NotImplementedInReferenceAssemblyException : NotImplementedException
    {
        public NotImplementedInReferenceAssemblyException() : base("This functionality is not implemented in the portable version of this assembly.") { }
    }

    public static class MainThread
    {
        public static bool IsMainThread => !Xamarin.Forms.Device.IsInvokeRequired;

        public static void BeginInvokeOnMainThread(Action action)
        {
            if (IsMainThread) action();
            else Xamarin.Forms.Device.BeginInvokeOnMainThread(action);
        }
    }

    public enum NetworkAccess { Unknown, None, Local, ConstrainedInternet, Internet }

    public class ConnectivityChangedEventArgs : EventArgs
    {
        public ConnectivityChangedEventArgs(NetworkAccess access) { NetworkAccess = access; }
        public NetworkAccess NetworkAccess { get; }
    }

    public static class Connectivity
    {
        static NetworkAccess access = NetworkAccess.Internet;

        public static NetworkAccess NetworkAccess => access;

        public static event EventHandler<ConnectivityChangedEventArgs> ConnectivityChanged;

        /// <summary>Called by the host (or a test) when the machine goes on or off line.</summary>
        public static void SetNetworkAccess(NetworkAccess value)
        {
            if (value == access) return;
            access = value;
            ConnectivityChanged?.Invoke(null, new ConnectivityChangedEventArgs(value));
        }
    }

    public readonly record struct DevicePlatform(string Name)
    {
        public static DevicePlatform Android { get; } = new DevicePlatform("Android");
        public static DevicePlatform iOS { get; } = new DevicePlatform("iOS");
        public static DevicePlatform Unknown { get; } = new DevicePlatform("Unknown");
        public override string ToString() => Name;
    }

    public readonly record struct DeviceIdiom(string Name)
    {
        public static DeviceIdiom Tablet { get; } = new DeviceIdiom("Tablet");
        public static DeviceIdiom Desktop { get; } = new DeviceIdiom("Desktop");
        public override string ToString() => Name;
    }

    public static class DeviceInfo
    {
        /// <summary>The desktop stands in for an Android phone, so the app takes its non-iOS (store) branches.</summary>
        public static DevicePlatform Platform => DevicePlatform.Android;
        public static DeviceIdiom Idiom => DeviceIdiom.Desktop;
    }

    public class FilePickerFileType
    {
        public FilePickerFileType(IDictionary<DevicePlatform, IEnumerable<string>> fileTypes) { FileTypes = fileTypes; }
        public IDictionary<DevicePlatform, IEnumerable<string>> FileTypes { get; }
    }

    public class PickOptions
    {
        public string PickerTitle { get; set; }
        public FilePickerFileType FileTypes { get; set; }
    }

    public class FileResult
    {
        public FileResult(string fullPath) { FullPath = fullPath; }
        public string FullPath { get; }
        public string FileName => Path.GetFileName(FullPath);
        public Task<Stream> OpenReadAsync() => Task.FromResult<Stream>(File.OpenRead(FullPath));
    }

    public static class FilePicker
    {
        /// <summary>Filled by the host: asks the user for a file path; null means cancelled.</summary>
        public static Func<PickOptions, Task<string>> PickHandler { get; set; }

        public static async Task<FileResult> PickAsync(PickOptions options = null)
        {
            var path = PickHandler == null ? null : await PickHandler(options);
            return string.IsNullOrEmpty(path) ? null : new FileResult(Path.GetFullPath(path));
        }
    }

    public class ShareFile
    {
        public ShareFile(string fullPath) { FullPath = fullPath; }
        public string FullPath { get; }
    }

    public class ShareFileRequest
    {
        public string Title { get; set; }
        public ShareFile File { get; set; }
        public System.Drawing.Rectangle PresentationSourceBounds { get; set; }
    }

    /// <summary>The share sheet: reports the file on standard output and keeps the last request.</summary>
    public static class Share
    {
        public static ShareFileRequest LastRequest { get; private set; }

        public static Task RequestAsync(ShareFileRequest request)
        {
            LastRequest = request;
            Console.WriteLine($"[share] {request.Title}: {request.File?.FullPath}");
            return Task.CompletedTask;
        }
    }

    /// <summary>Opens nothing on the desktop: reports the address on standard output and keeps it.</summary>
    public static class Launcher
    {
        public static Uri LastUri { get; private set; }

        public static Task OpenAsync(Uri uri)
        {
            LastUri = uri;
            Console.WriteLine($"[open] {uri}");
            return Task.CompletedTask;
        }
    }

    public enum PermissionStatus { Unknown, Denied, Disabled, Granted, Restricted }

    public static class Permissions
    {
        public abstract class BasePermission
        {
            /// <summary>The desktop asks the user for nothing: granted.</summary>
            public virtual Task<PermissionStatus> RequestAsync() => Task.FromResult(PermissionStatus.Granted);
        }

        public class Camera : BasePermission { }

        public static Task<PermissionStatus> RequestAsync<TPermission>() where TPermission : BasePermission, new()
            => new TPermission().RequestAsync();
    }
}

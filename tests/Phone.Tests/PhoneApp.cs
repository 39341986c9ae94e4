using System;
using System.IO;
using System.Linq;
using FormsHost;
using Inventory.Desktop;
using Xamarin.Forms;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace Inventory.Tests
{
    /// <summary>
    /// The phone app as its desktop head starts it, in a data folder of its own, driven through the
    /// host's commands (the ones a user types: "tap CANCEL", "tab 2", ...).
    /// </summary>
    public sealed class PhoneApp : IDisposable
    {
        public HostSession Session { get; private set; }
        public string DataDir { get; }
        readonly bool ownDir;

        PhoneApp(string dataDir, bool ownDir)
        {
            DataDir = dataDir;
            this.ownDir = ownDir;
            Session = new HostSession(dataDir);
            Session.Start(() => Program.CreateApp(Session));
        }

        /// <summary>Starts the app; with no folder given, in a new empty one (removed on Dispose).</summary>
        public static PhoneApp Start(string dataDir = null)
        {
            bool own = dataDir == null;
            dataDir = dataDir ?? Path.Combine(Path.GetTempPath(), "phone-tests-" + Guid.NewGuid().ToString("N"));
            return new PhoneApp(dataDir, own);
        }

        /// <summary>Quits the app and starts it again on the same data folder.</summary>
        public PhoneApp Restart()
        {
            Session.Dispose();
            Session = new HostSession(DataDir);
            Session.Start(() => Program.CreateApp(Session));
            return this;
        }

        /// <summary>The screen as the user sees it now.</summary>
        public string Screen => Session.Screen();

        /// <summary>A user's command (see HostSession.Help); returns the screen after the app settles.</summary>
        public string Do(string command) => Session.Do(command);

        /// <summary>Waits until the screen shows the text; returns the screen (the caller asserts).</summary>
        public string WaitFor(string text, int timeoutMs = 10000) => Session.WaitFor(s => s.Contains(text), timeoutMs);

        /// <summary>The innermost page shown (inside tabs and navigation), read on the UI thread.</summary>
        public Page Page => Session.Loop.Invoke(() => PageText.PageChain(Session.App).LastOrDefault());

        /// <summary>Runs code on the app's UI thread (to read the app's own state).</summary>
        public T OnUi<T>(Func<T> read) => Session.Loop.Invoke(read);

        /// <summary>Fails when the app raised an unhandled exception.</summary>
        public void AssertNoErrors()
        {
            lock (Session.Loop.Errors) Assert.True(Session.Loop.Errors.Count == 0, string.Join("\n", Session.Loop.Errors));
        }

        public void Dispose()
        {
            Session.Dispose();
            if (ownDir) try { Directory.Delete(DataDir, true); } catch (IOException) { }
        }
    }
}

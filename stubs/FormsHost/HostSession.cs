// Stand-in for the phone's platform host: sets up Forms, runs the app on a UI thread, keeps pages'
// Appearing/Disappearing in step as a platform does, answers Forms' dialogs (alert, action sheet,
// prompt, date/picker pop-ups, file requests) from the user, and takes the user's commands.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Text;
using System.Threading;
using System.Threading.Tasks;
using Xamarin.Forms;
using Xamarin.Forms.Internals;

namespace FormsHost
{
    /// <summary>Something the app waits on the user for: an alert, action sheet, prompt, date or picker pop-up, or a file.</summary>
    public class Dialog
    {
        public string Kind, Title, Message;
        public List<string> Buttons = new List<string>();
        public Action<string> Answer;   // null answers "cancel"
        public VisualElement Target;

        public override string ToString()
        {
            var sb = new StringBuilder("*** ").Append(Kind).Append(": ").Append(Title);
            if (!string.IsNullOrEmpty(Message)) sb.Append("\n    ").Append(Message.Replace("\n", "\n    "));
            if (Buttons.Count > 0) sb.Append("\n    ").Append(string.Join("  ", Buttons.Select((b, i) => "[" + (i + 1) + "] " + b)));
            sb.Append("\n    (answer: ").Append(Kind == "prompt" ? "type TEXT | cancel" : Kind == "date" ? "date YYYY-MM-DD | cancel"
                : Kind == "picker" ? "pick INDEX|TEXT | cancel" : Kind == "file" ? "file PATH | cancel" : "tap N|TEXT | cancel").Append(')');
            return sb.ToString();
        }
    }

    public sealed class HostSession : IDisposable
    {
        public static HostSession Current { get; private set; }

        public readonly UiLoop Loop = new UiLoop();
        public readonly string DataDir;
        public Application App { get; private set; }
        public readonly List<Dialog> Dialogs = new List<Dialog>();
        /// <summary>Commands the head adds (name → handler of the rest of the line, returning a message).</summary>
        public readonly Dictionary<string, Func<string, string>> ExtraCommands = new Dictionary<string, Func<string, string>>();
        /// <summary>The head's answer to "file PATH" when no dialog asks for a file (e.g. a scanning camera); null: not taken.</summary>
        public Func<string, string> FileHandler;
        /// <summary>A line the head adds to the screen (e.g. "camera is scanning"), or null.</summary>
        public Func<string> Status;

        readonly List<ScreenItem> items = new List<ScreenItem>();
        readonly ConditionalWeakTable<VisualElement, object> hooked = new ConditionalWeakTable<VisualElement, object>();
        List<Page> shown = new List<Page>();

        /// <summary>Sets Forms up for a new app run: platform services, system resources, device info.</summary>
        public HostSession(string dataDir)
        {
            DataDir = dataDir;
            Directory.CreateDirectory(dataDir);
            Current?.Dispose();
            Current = this;
            typeof(MessagingCenter).GetMethod("ClearSubscribers", BindingFlags.Static | BindingFlags.NonPublic)?.Invoke(null, null);
            // Forms keeps its animation clock; a new run starts a new one on its own UI thread.
            typeof(Ticker).GetField("s_ticker", BindingFlags.Static | BindingFlags.NonPublic)?.SetValue(null, null);
            Device.PlatformServices = new PlatformServices(dataDir);
            Device.Info = new HostDeviceInfo();
            DependencyService.Register<ISystemResourcesProvider, SystemResourcesProvider>();
            // Alerts, action sheets and prompts are queued in Dialogs and wait for a typed answer
            // instead of showing a native pop-up as a device does. Answering cancel or back sends
            // false for an alert, the Cancel text for an action sheet and null for a prompt.
            MessagingCenter.Subscribe<Page, AlertArguments>(this, Page.AlertSignalName, (page, a) => Open(new Dialog
            {
                Kind = "alert", Title = a.Title, Message = a.Message,
                Buttons = new[] { a.Accept, a.Cancel }.Where(b => b != null).ToList(),
                Answer = s => a.SetResult(s != null && s == a.Accept)
            }));
            MessagingCenter.Subscribe<Page, ActionSheetArguments>(this, Page.ActionSheetSignalName, (page, a) => Open(new Dialog
            {
                Kind = "actions", Title = a.Title,
                Buttons = new[] { a.Destruction }.Concat(a.Buttons ?? new string[0]).Concat(new[] { a.Cancel }).Where(b => b != null).ToList(),
                Answer = s => a.SetResult(s ?? a.Cancel)
            }));
            MessagingCenter.Subscribe<Page, PromptArguments>(this, Page.PromptSignalName, (page, a) => Open(new Dialog
            {
                Kind = "prompt", Title = a.Title, Message = a.Message + (string.IsNullOrEmpty(a.InitialValue) ? "" : " [" + a.InitialValue + "]"),
                Answer = s => a.SetResult(s)
            }));
            Loop.AfterWork = KeepPagesInStep;
        }

        /// <summary>Asks the user for a file path (answered with "file PATH"); null when cancelled.</summary>
        public static Task<string> RequestFileAsync(string purpose)
        {
            var done = new TaskCompletionSource<string>(TaskCreationOptions.RunContinuationsAsynchronously);
            Current.Loop.Post(() => Current.Open(new Dialog { Kind = "file", Title = purpose ?? "choose a file", Answer = s => done.TrySetResult(s) }));
            return done.Task;
        }

        void Open(Dialog dialog) { lock (Dialogs) Dialogs.Add(dialog); }

        // ---- starting -------------------------------------------------------------------------

        void CreateApp(Func<Application> createApp)
        {
            App = createApp();
            App.DescendantAdded += (s, e) => Hook(e.Element);
            foreach (var e in App.Descendants()) Hook(e);
            App.SendStart();
        }

        /// <summary>Starts the app on a UI thread of its own and waits until it settles (tests).</summary>
        public void Start(Func<Application> createApp)
        {
            var thread = new Thread(Loop.Run) { IsBackground = true, Name = "UI" };
            thread.Start();
            Loop.Invoke(() => CreateApp(createApp));
            Loop.WaitIdle();
        }

        /// <summary>Runs the app with this thread as its UI thread, taking commands from input until quit (the desktop head).</summary>
        public void Run(Func<Application> createApp, TextReader input, TextWriter output, Action afterStart = null)
        {
            var printLock = new object();
            string last = null;
            long printedAt = -1;
            bool busy = true;
            void Print(string text) { lock (printLock) { output.Write(text); output.Flush(); } }
            void PrintScreen(bool always)
            {
                var screen = Screen();
                if (always || screen != last) Print("\n" + screen);
                last = screen;
            }
            new Thread(() =>
            {
                try
                {
                    Loop.Invoke(() => CreateApp(createApp));
                    if (afterStart != null) Loop.Invoke(afterStart);
                    Loop.WaitIdle();
                    PrintScreen(true);
                    busy = false;
                    string line;
                    while ((line = input.ReadLine()) != null)
                    {
                        busy = true;
                        var message = Do(line, out var screen);
                        if (Loop.Stopped) break;
                        if (!string.IsNullOrEmpty(message)) Print(message + "\n");
                        lock (printLock) { printedAt = Loop.WorkDone; }
                        Print("\n" + screen); last = screen;
                        busy = false;
                    }
                }
                catch (Exception e) { Print("host: " + e + "\n"); }
                Quit();
            }) { IsBackground = true, Name = "input" }.Start();
            // Shows the page again when the app changes it by itself (background work, timers).
            new Thread(() =>
            {
                while (!Loop.Stopped)
                {
                    Thread.Sleep(200);
                    if (busy || Loop.WorkDone == printedAt || !Loop.WaitIdle(250, 250)) continue;
                    lock (printLock) printedAt = Loop.WorkDone;
                    try { if (!busy) PrintScreen(false); } catch (InvalidOperationException) { }
                }
            }) { IsBackground = true, Name = "watch" }.Start();
            Loop.Run();
        }

        public void Quit()
        {
            if (Loop.Stopped) return;
            try { Loop.Invoke(() => App?.SendSleep()); } catch (Exception) { }
            Loop.Stop();
        }

        public void Dispose()
        {
            Quit();
            if (Current == this) Current = null;
        }

        // ---- what a platform does by itself ---------------------------------------------------

        void KeepPagesInStep()
        {
            // Appearing and Disappearing follow the page chain after each piece of UI work rather
            // than a renderer's lifecycle. Pages that left the chain get Disappearing innermost
            // first, and each page in the chain is marked platform-enabled and sent Appearing.
            var chain = PageText.PageChain(App);
            foreach (var page in shown.Where(p => !chain.Contains(p)).Reverse().ToList()) page.SendDisappearing();
            foreach (var page in chain)
            {
                page.IsPlatformEnabled = true;
                page.SendAppearing();
            }
            shown = chain;
        }

        void Hook(Element e)
        {
            if (!(e is VisualElement v) || hooked.TryGetValue(v, out _)) return;
            hooked.Add(v, null);
            // Every focus request succeeds here, since no native control can refuse it. Focusing a
            // DatePicker or Picker queues a date or picker dialog, while focusing a TimePicker
            // opens nothing, unlike on a device, where a time dialog opens.
            v.FocusChangeRequested += (s, args) =>
            {
                args.Result = true;
                SetFocus(v, args.Focus);
                if (!args.Focus) return;
                if (v is DatePicker dp)
                    Open(new Dialog { Kind = "date", Title = Name(dp) + " (now " + dp.Date.ToString("yyyy-MM-dd") + ")", Target = dp,
                        Answer = s2 => { if (s2 != null) dp.Date = DateTime.ParseExact(s2, "yyyy-MM-dd", CultureInfo.InvariantCulture); SetFocus(dp, false); } });
                else if (v is Picker picker)
                    Open(new Dialog { Kind = "picker", Title = Name(picker), Buttons = picker.Items.ToList(), Target = picker,
                        Answer = s2 => { if (s2 != null) picker.SelectedIndex = picker.Items.IndexOf(s2); SetFocus(picker, false); } });
            };
        }

        string Name(Element e) => items.FirstOrDefault(i => i.Element == e)?.Name ?? e.StyleId ?? e.GetType().Name;

        VisualElement focusedView;

        /// <summary>Focus as a device moves it: one view at a time has it.</summary>
        void SetFocus(VisualElement v, bool focused)
        {
            if (focused && focusedView != null && focusedView != v) SetFocus(focusedView, false);
            focusedView = focused ? v : focusedView == v ? null : focusedView;
            ((IElementController)v).SetValueFromRenderer(VisualElement.IsFocusedPropertyKey, focused);
        }

        // ---- the screen -----------------------------------------------------------------------

        /// <summary>The current page as text, with the open dialog and any messages.</summary>
        public string Screen()
        {
            return Loop.Invoke(() =>
            {
                var sb = new StringBuilder(PageText.Render(App, items));
                var status = Status?.Invoke();
                if (status != null) sb.Append("*** ").Append(status).Append('\n');
                lock (Dialogs) if (Dialogs.Count > 0) sb.Append(Dialogs[0]).Append('\n');
                lock (Loop.Notices) { foreach (var n in Loop.Notices) sb.Append("!! ").Append(n).Append('\n'); Loop.Notices.Clear(); }
                return sb.ToString();
            });
        }

        /// <summary>Runs one command, waits for the app to settle, and returns the screen.</summary>
        public string Do(string command) => (Do(command, out var screen) is string m && m.Length > 0 ? m + "\n" : "") + screen;

        public string Do(string command, out string screen)
        {
            string message;
            var words = Split(command.Trim());
            if (words.Count > 0 && words[0] == "wait")
                Thread.Sleep(TimeSpan.FromSeconds(double.TryParse(words.ElementAtOrDefault(1), NumberStyles.Float, CultureInfo.InvariantCulture, out var s) ? s : 1));
            var pool = UiLoop.PoolBusy();
            try { message = Loop.Invoke(() => Execute(command)); }
            catch (Exception e) { message = "error: " + e.Message; }
            Loop.WaitIdle(poolBaseline: pool);
            screen = Loop.Stopped ? "" : Screen();
            return message;
        }

        /// <summary>Waits until the screen satisfies the condition; returns the last screen either way.</summary>
        public string WaitFor(Func<string, bool> condition, int timeoutMs = 10000)
        {
            var until = DateTime.UtcNow.AddMilliseconds(timeoutMs);
            string screen;
            while (!condition(screen = Screen()) && DateTime.UtcNow < until) { Thread.Sleep(100); Loop.WaitIdle(100, 1000); }
            return screen;
        }

        // ---- commands -------------------------------------------------------------------------

        public const string Help =
@"commands (TARGET: the [N] shown, #name, or the text shown; a TARGET of several words in quotes, except after tap):
  tap TARGET            tap a button, toolbar item, tappable label/layout/image, list row
  type TARGET TEXT      type into an entry or editor (replaces its text)
  enter TARGET [TEXT]   the same, then the keyboard's return key (Completed)
  toggle TARGET         flip a switch or checkbox
  pick TARGET N|TEXT    choose in a picker
  date TARGET YYYY-MM-DD  set a date picker
  row LIST N|TEXT       tap row N (from 0) of a list
  row LIST N BUTTON     tap a button inside row N (its text or image name)
  swipe LIST N ACTION   a row's swipe/context action
  tab N|TITLE           switch tab
  back                  the device's back button (closes an open dialog)
  file PATH             answer a file request (file picker, camera scan)
  cancel                cancel the open dialog
  show | (empty line)   show the page again
  wait SECONDS          let the app run, then show the page
  help, quit";

        string Execute(string line)
        {
            var words = Split(line.Trim());
            if (words.Count == 0) return null;
            var cmd = words[0].ToLowerInvariant();
            string Rest(int from) => string.Join(" ", words.Skip(from));
            Dialog dialog;
            lock (Dialogs) dialog = Dialogs.FirstOrDefault();

            switch (cmd)
            {
                case "show": case "wait": return null;
                case "help": case "?": return Help;
                case "quit": case "exit": App.SendSleep(); Loop.Stop(); return null;
            }
            if (ExtraCommands.TryGetValue(cmd, out var extra)) return extra(Rest(1));

            if (dialog != null)
            {
                string answer;
                switch (cmd)
                {
                    case "cancel": case "back": answer = null; break;
                    case "tap": case "pick":
                        var choice = Rest(1);
                        answer = int.TryParse(choice, out var n) && n >= 1 && n <= dialog.Buttons.Count ? dialog.Buttons[n - 1]
                               : dialog.Buttons.FirstOrDefault(b => string.Equals(b, choice, StringComparison.OrdinalIgnoreCase));
                        if (dialog.Kind == "picker" && int.TryParse(choice, out n) && n >= 0 && n < dialog.Buttons.Count) answer = dialog.Buttons[n];
                        if (answer == null) return "no such choice: " + choice;
                        break;
                    case "type": case "enter": case "answer": answer = Rest(1); break;
                    case "date": answer = words.Last(); break;
                    case "file": answer = Rest(1); break;
                    default: return "answer the dialog first (" + dialog.Kind + ")";
                }
                if (dialog.Kind == "date" && answer != null && !DateTime.TryParseExact(answer, "yyyy-MM-dd", CultureInfo.InvariantCulture, DateTimeStyles.None, out _))
                    return "not a date (YYYY-MM-DD): " + answer;
                lock (Dialogs) Dialogs.Remove(dialog);
                dialog.Answer(answer);
                return null;
            }

            switch (cmd)
            {
                case "back": return Back();
                case "tab": return Tab(Rest(1));
                case "file": return FileHandler?.Invoke(Rest(1)) ?? "nothing asks for a file";
                case "cancel": return "no dialog is open";
            }
            if (words.Count < 2) return "what? (help lists the commands)";
            PageText.Render(App, items);
            var targetText = cmd == "tap" ? Rest(1) : words[1];
            var target = Find(targetText, cmd == "row" || cmd == "swipe" ? typeof(ListView) : null, cmd != "tap");
            if (target == null) return "no such element: " + targetText;
            switch (cmd)
            {
                case "tap": return Tap(target.Element, target);
                case "type": case "enter": return Type(target.Element, Rest(2), cmd == "enter");
                case "toggle":
                    if (target.Element is Switch sw && !sw.InputTransparent) { if (!Enabled(sw)) return "disabled"; sw.IsToggled = !sw.IsToggled; return null; }
                    if (target.Element is CheckBox cb && !cb.InputTransparent) { if (!Enabled(cb)) return "disabled"; cb.IsChecked = !cb.IsChecked; return null; }
                    return Tap(target.Element, target);
                case "pick":
                    if (!(target.Element is Picker picker)) return "not a picker";
                    var index = int.TryParse(Rest(2), out var i) ? i : picker.Items.IndexOf(picker.Items.FirstOrDefault(x => string.Equals(x, Rest(2), StringComparison.OrdinalIgnoreCase)));
                    if (index < 0 || index >= picker.Items.Count) return "no such choice: " + Rest(2);
                    picker.SelectedIndex = index;
                    return null;
                case "date":
                    if (!(target.Element is DatePicker dp)) return "not a date picker";
                    if (!DateTime.TryParseExact(Rest(2), "yyyy-MM-dd", CultureInfo.InvariantCulture, DateTimeStyles.None, out var date)) return "not a date (YYYY-MM-DD): " + Rest(2);
                    SetFocus(dp, true); dp.Date = date; SetFocus(dp, false);
                    return null;
                case "row": case "swipe":
                    var list = (ListView)target.Element;
                    var cells = ((ITemplatedItemsView<Cell>)list).TemplatedItems;
                    var rows = items.Where(x => x.List == list).ToList();
                    var row = int.TryParse(words.ElementAtOrDefault(2), out var r) && r >= 0 && r < rows.Count ? rows[r]
                            : rows.FirstOrDefault(x => string.Equals(x.Text, cmd == "row" ? Rest(2) : words.ElementAtOrDefault(2), StringComparison.OrdinalIgnoreCase))
                              ?? rows.FirstOrDefault(x => x.Text.IndexOf(cmd == "row" ? Rest(2) : words.ElementAtOrDefault(2) ?? "\0", StringComparison.OrdinalIgnoreCase) >= 0);
                    if (row == null) return "no such row: " + Rest(2);
                    if (cmd == "row" && words.Count > 3 && int.TryParse(words[2], out _) && row.Element is ViewCell rowCell)
                    {
                        // A button inside the row (e.g. a move arrow), by its text or image name.
                        var inner = rowCell.View?.Descendants().OfType<View>().FirstOrDefault(v =>
                            (v is Button b ? b.Text : v is ImageButton ib ? PageText.Source(ib.Source) : null)?.IndexOf(Rest(3), StringComparison.OrdinalIgnoreCase) >= 0);
                        return inner == null ? "no such button in the row: " + Rest(3) : Tap(inner, row);
                    }
                    if (cmd == "row") return Tap(row.Element, row);
                    var action = ((Cell)row.Element).ContextActions.FirstOrDefault(m => string.Equals(m.Text, Rest(3), StringComparison.OrdinalIgnoreCase));
                    if (action == null) return "no such action: " + Rest(3);
                    ((IMenuItemController)action).Activate();
                    return null;
            }
            return "what? (help lists the commands)";
        }

        static List<string> Split(string line)
        {
            var words = new List<string>();
            var sb = new StringBuilder();
            bool quoted = false, any = false;
            foreach (var c in line)
            {
                if (c == '"') { quoted = !quoted; any = true; }
                else if (c == ' ' && !quoted) { if (sb.Length > 0 || any) words.Add(sb.ToString()); sb.Clear(); any = false; }
                else sb.Append(c);
            }
            if (sb.Length > 0 || any) words.Add(sb.ToString());
            return words;
        }

        /// <summary>By number, #name or name, or text shown; elements of the page not shown are found by name for type/pick/date/toggle.</summary>
        ScreenItem Find(string target, Type type, bool hidden)
        {
            var candidates = items.Where(i => type == null ? i.Kind != "list" : type.IsInstanceOfType(i.Element)).ToList();
            if (int.TryParse(target.Trim('[', ']'), out var n))
                return type == typeof(ListView) ? candidates.ElementAtOrDefault(n - 1) : items.FirstOrDefault(i => i.Number == n);
            var name = target.TrimStart('#');
            var found = candidates.FirstOrDefault(i => i.Name == name);
            if (found == null && !target.StartsWith("#"))
                found = candidates.Where(i => string.Equals(i.Text?.Trim(), target, StringComparison.OrdinalIgnoreCase)).OrderBy(i => i.Number == 0).FirstOrDefault()
                     ?? candidates.Where(i => i.Text?.IndexOf(target, StringComparison.OrdinalIgnoreCase) >= 0).OrderBy(i => i.Number == 0).FirstOrDefault();
            if (found == null && type == typeof(ListView) && candidates.Count == 1 && target == "list") found = candidates[0];
            if (found == null && hidden)
            {
                var page = PageText.PageChain(App).LastOrDefault();
                var field = page?.GetType().GetField(name, BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic);
                if (field?.GetValue(page) is Element e) found = new ScreenItem { Element = e, Name = name };
            }
            return found;
        }

        static bool Enabled(Element e)
        {
            for (; e != null; e = e.Parent)
                if (e is VisualElement v && !v.IsEnabled) return false;
            return true;
        }

        static readonly MethodInfo sendTapped = typeof(TapGestureRecognizer).GetMethod("SendTapped", BindingFlags.Instance | BindingFlags.NonPublic | BindingFlags.Public);

        /// <summary>A touch: the element's own handler, else it goes to the parent (as a touch on a plain label does).</summary>
        string Tap(Element e, ScreenItem item)
        {
            switch (e)
            {
                case MenuItem mi:
                    if (!mi.IsEnabled) return "disabled";
                    ((IMenuItemController)mi).Activate();
                    return null;
                case Cell cell:
                    if (!cell.IsEnabled || !item.List.IsEnabled) return "disabled";
                    item.List.NotifyRowTapped(item.Row, cell);
                    return null;
            }
            for (; e is VisualElement v; e = e.Parent)
            {
                if (v.InputTransparent) continue;
                if (!Enabled(v)) return "disabled";
                switch (v)
                {
                    // Pressed, Released and Clicked are sent at once, with no time between them as
                    // a finger on a device would leave.
                    case Button b: b.SendPressed(); b.SendReleased(); b.SendClicked(); return null;
                    case ImageButton ib: ib.SendPressed(); ib.SendReleased(); ib.SendClicked(); return null;
                }
                var gestures = PageText.Gestures(v).Where(g => g.NumberOfTapsRequired == 1).ToList();
                if (gestures.Count > 0) { foreach (var g in gestures) sendTapped.Invoke(g, new object[] { v }); return null; }
                // A Stepper or Slider has no case here, so a tap passes on to its parent and no
                // command changes its value, unlike a device, where both take touches.
                switch (v)
                {
                    case Switch sw: sw.IsToggled = !sw.IsToggled; return null;
                    case CheckBox cb: cb.IsChecked = !cb.IsChecked; return null;
                    case InputView _: case Picker _: case DatePicker _: case TimePicker _: v.Focus(); return null;
                }
                if (v is Page) break;
            }
            return "nothing happens";
        }

        string Type(Element e, string text, bool complete)
        {
            if (!(e is InputView input)) return "not an entry";
            if (!Enabled(input) || input.IsReadOnly) return "disabled";
            SetFocus(input, true);
            input.Text = text;
            if (complete) { if (input is Entry entry) entry.SendCompleted(); else if (input is Editor editor) editor.SendCompleted(); }
            SetFocus(input, false);
            return null;
        }

        string Back()
        {
            var modals = App.NavigationProxy.ModalStack;
            var root = PageText.PageChain(App).FirstOrDefault();
            if (root == null || root.SendBackButtonPressed()) return null;
            if (modals.Count > 0) { App.MainPage.Navigation.PopModalAsync(); return null; }
            // A device would leave the app when the first page does not take the back button; here
            // the app keeps running and only this message is given.
            return "(this is the first page: a phone would leave the app here; quit ends it)";
        }

        string Tab(string which)
        {
            var tabs = PageText.PageChain(App).OfType<TabbedPage>().LastOrDefault();
            if (tabs == null) return "no tabs here";
            var page = int.TryParse(which, out var n) ? tabs.Children.ElementAtOrDefault(n - 1)
                     : tabs.Children.FirstOrDefault(c => string.Equals(c.Title, which, StringComparison.OrdinalIgnoreCase));
            if (page == null) return "no such tab: " + which;
            tabs.CurrentPage = page;
            return null;
        }
    }
}

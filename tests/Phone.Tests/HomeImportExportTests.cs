/*
 * Drives the phone app through its screen-text session to check the home summary, the news page
 * and tip, the purchase popup, saving, sharing and importing inventory. It also calls
 * StartPage.loadDataFromString directly to check the import rules. Each test starts its own
 * PhoneApp and reaches the main tabs either through Skipped or by opening a file. It then inspects
 * both the rendered screen text and the DAOs, which are read on the UI thread through OnUi. The
 * CSV constants feed the import paths, and Import walks the menu and file picker. Tests that seed
 * billing purchases, network state or a news server undo that process-wide state in finally
 * blocks.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Net.Sockets;
using System.Threading;
using Inventory.Desktop;
using Newtonsoft.Json.Linq;
using Xamarin.Essentials;
using Xunit;

namespace Inventory.Tests
{
    /// <summary>Home, the news, the purchase popup, export and import.</summary>
    public class HomeImportExportTests
    {
        /// <summary>
        /// Ten columns; every data row below carries ten fields, with empty ones written as
        /// adjacent commas, and ends with a newline.
        /// </summary>
        const string Header = "Cache,Category,SubCategory,Item,OnHand,Desired,Units,Expires,Batches,Notes\n";
        /// <summary>
        /// Two items with 3 + 1 = 4 on hand and 40 + 12 = 52 desired: Food has 3 of 40 (7.5%) and
        /// Water 1 of 12 (8.33%), which is what the home test expects.
        /// </summary>
        const string Small = Header + "Pantry,Food,Canned,Canned beans,3,40,cans,2027-03-01,,\nGarage,Water,,Water jug,1,12,,,,\n";
        /// <summary>
        /// 30 + 20 + 10 = 60 on-hand units, over the 50 the free version accepts, so imports of
        /// this text are refused until Unlimited is owned.
        /// </summary>
        const string Sixty = Header + "Pantry,Food,Canned,Canned beans,30,40,cans,,,\nPantry,Food,Canned,Canned corn,20,20,cans,,,\nGarage,Water,,Water jug,10,12,,,,\n";

        /// <summary>
        /// Leaves the first prompts by tapping CANCEL and then YES, and returns only once the
        /// screen dump lists the tabs, so tests begin on the main page with the default inventory.
        /// </summary>
        static PhoneApp Skipped()
        {
            var app = PhoneApp.Start();
            app.Do("tap CANCEL");
            app.Do("tap YES");
            app.WaitFor("tabs:");
            return app;
        }

        static string Write(PhoneApp app, string name, string text)
        {
            // Files go under the app's own data directory; an existing file of the same name is
            // overwritten.
            var path = Path.Combine(app.DataDir, name);
            File.WriteAllText(path, text);
            return path;
        }

        /// <summary>The head's "open with": the app is started with the file.</summary>
        static string OpenWith(PhoneApp app, string path)
        {
            // Program.Open is run on the UI thread through OnUi, which wants a value back, hence
            // the 0. The returned screen is whatever the open left showing, such as a
            // confirmation.
            app.OnUi(() => { Program.Open(path); return 0; });
            return app.Screen;
        }

        /// <summary>
        /// Names come back in the order cacheDAO.Get returns them, which the tests compare against
        /// exact arrays.
        /// </summary>
        static string[] CacheNames(PhoneApp app) => app.OnUi(() => App.cacheDAO.Get().Select(c => c.Name).ToArray());

        /// <summary>
        /// Runs the menu import: it checks the picker prompt and checks that the replace question
        /// names the chosen file. After confirming, it waits for whichever of the three outcome
        /// texts (success, error, quota) appears first and returns that screen.
        /// </summary>
        static string Import(PhoneApp app, string path)
        {
            app.Do("tab Inventory");
            app.Do("tap Menu");
            app.Do("tap Import inventory...");
            Assert.Contains("*** file: Select file to import", app.Screen);
            Assert.Contains("Replace your existing inventory with " + Path.GetFileName(path) + "?", app.Do("file " + path));
            app.Do("tap YES");
            return app.Session.WaitFor(s => s.Contains("Import complete.") || s.Contains("Error importing") || s.Contains("On-hand items exceeds"));
        }

        [Fact]
        public void HomeShowsTheSummaryAndOpensAnExpiringItem()
        {
            using (var app = PhoneApp.Start())
            {
                // Opening a file before any prompt was answered imports it straight away, with no
                // replace question.
                OpenWith(app, Write(app, "small.csv", Small));
                app.WaitFor("Import complete.");
                // The totals come from Small: 3 + 1 on hand, 40 + 12 desired, and the two caches
                // it names.
                var home = app.Do("tap OK");
                Assert.Contains("\"Items on hand:\"\n  \"4\"\n  \"Desired items:\"\n  \"52\"\n  \"Caches:\"\n  \"2\"", home);
                // 3 / 40 shows as 7.5% and 1 / 12 as 8.33%, so at most two decimals are shown and
                // trailing zeros are dropped.
                Assert.Contains("\"7.5% target Food acquired\"", home);
                Assert.Contains("\"8.33% target Water acquired\"", home);
                // Only the beans carry an expiry date in Small; the expiring list shows the name
                // followed by that date.
                Assert.Contains("\"Canned beans\"\n  \"2027-03-01\"", app.Do("tap Expiring"));
                app.Do("tap Canned beans");
                Assert.IsType<ItemDetailPage>(app.Page);
                Assert.Contains("Canned beans", app.Screen);
                app.AssertNoErrors();
            }
        }

        [Fact]
        public void StartingWithAFileImportsItFromTheWelcomePageOrHome()
        {
            using (var app = PhoneApp.Start())
            {
                OpenWith(app, Write(app, "sixty.csv", Sixty));
                // From the welcome page too, 60 on-hand units hit the free limit and nothing is
                // replaced, so the four default caches remain.
                Assert.Contains("On-hand items exceeds maximum for this free, limited version.", app.WaitFor("On-hand items exceeds"));
                Assert.Equal(new[] { "None", "Shelter-in-place", "Bug-out bag", "Vehicle" }, CacheNames(app));
                app.Do("tap CANCEL");

                // Once the app is past the welcome page, opening a file asks first, and the
                // question says "this new one" instead of the file name that the picker path
                // shows.
                Assert.Contains("Replace your existing inventory with this new one?", OpenWith(app, Write(app, "small.csv", Small)));
                app.Do("tap YES");
                app.WaitFor("Import complete.");
                // The import replaces the caches wholesale: the result is None followed by the
                // file's caches in the order the rows name them.
                Assert.Equal(new[] { "None", "Pantry", "Garage" }, CacheNames(app));
                app.AssertNoErrors();
            }
        }

        [Fact]
        public void MenuOpensSettingsAboutAndThePrivacyPolicy()
        {
            using (var app = Skipped())
            {
                var menu = app.Do("tap Menu");
                // The free version offers the purchase and hides the rating entry; the purchase
                // tests below check the reverse once Unlimited is owned.
                Assert.Contains("\"Buy unlimited...\"", menu);
                Assert.DoesNotContain("Rate app", menu);
                // The About text is built from all four parts of the assembly version, with the
                // fourth shown as the build.
                var v = typeof(App).Assembly.GetName().Version;
                Assert.Contains($"\"Version {v.Major}.{v.Minor}.{v.Build} (build {v.Revision})\"", app.Do("tap About"));
                app.Do("tap Privacy policy");
                // Launcher.LastUri is read to see which address the app asked the launcher to
                // open.
                Assert.Equal("https://www.pantryguard.example/privacy-policy/", Launcher.LastUri?.ToString());
                app.Do("tap OK");
                app.Do("tap Menu");
                app.Do("tap Settings");
                Assert.IsType<ToolsPage>(app.Page);
                app.AssertNoErrors();
            }
        }

        [Fact]
        public void NewsAndTipComeFromTheNewsServerAndRefresh()
        {
            // Set only when this test starts the stub server itself, so the finally block knows
            // whether to stop it.
            Process server = null;
            // An INVENTORY_NEWS_URL already in the environment is used as is, and no stub server
            // is started.
            if (string.IsNullOrEmpty(Environment.GetEnvironmentVariable("INVENTORY_NEWS_URL")))
            {
                // Walks up from the test binaries until it reaches the directory holding the stub
                // script.
                var dir = AppContext.BaseDirectory;
                while (!File.Exists(Path.Combine(dir, "stubs/servers/news_server.py"))) dir = Path.GetDirectoryName(dir);
                // Binding to port 0 lets the OS pick a free port; the listener is stopped right
                // away so the python server can take that port.
                var listener = new System.Net.Sockets.TcpListener(System.Net.IPAddress.Loopback, 0);
                listener.Start();
                int port = ((System.Net.IPEndPoint)listener.LocalEndpoint).Port;
                listener.Stop();
                server = Process.Start("python3", Path.Combine(dir, "stubs/servers/news_server.py") + " " + port);
                // Polls up to 50 times, 100 ms apart (about 5 seconds), until a TCP connect
                // succeeds; if it never does, the loop simply ends and the test goes on.
                for (int i = 0; i < 50; i++) { try { new TcpClient("127.0.0.1", port).Dispose(); break; } catch (SocketException) { Thread.Sleep(100); } }
                // Set before the app starts; it is cleared again in the finally block only when
                // this branch set it.
                Environment.SetEnvironmentVariable("INVENTORY_NEWS_URL", "http://127.0.0.1:" + port);
            }
            try
            {
                using (var app = PhoneApp.Start())
                {
                    // Network access is off before the prompts are left, so the first visit to
                    // News shows the offline notice.
                    app.OnUi(() => { Connectivity.SetNetworkAccess(NetworkAccess.None); return 0; });
                    app.Do("tap CANCEL");
                    app.Do("tap YES");
                    app.WaitFor("tabs:");
                    Assert.Contains("\"News needs an Internet connection.\"", app.Do("tap News"));
                    app.OnUi(() => { Connectivity.SetNetworkAccess(NetworkAccess.Internet); return 0; });
                    // Once access is restored, REFRESH loads the news page from ServiceUrls.News
                    // plus the /app-news/ path.
                    Assert.Contains("webview #newsWebView \"" + ServiceUrls.News + "/app-news/\"", app.Do("tap REFRESH"));

                    // Switching away and back before opening Summary shows the tip, flagged with a
                    // NEW button.
                    app.Do("tab 2");
                    app.Do("tab 1");
                    app.Do("tap Summary");
                    var tip = app.WaitFor("#newButton");
                    Assert.Contains("#newButton \"NEW\"", tip);
                    Assert.Contains("\"Check the expiry dates of your stored water and food", tip);
                    // Visiting News clears the NEW flag.
                    Assert.DoesNotContain("#newButton", app.Do("tap News"));
                    app.AssertNoErrors();
                }
            }
            finally
            {
                // Connectivity state is static, so access is restored for later tests in the
                // process even when an assertion fails.
                Connectivity.SetNetworkAccess(NetworkAccess.Internet);
                if (server != null)
                {
                    server.Kill();
                    // Cleared so that a later run in the same process starts a fresh server
                    // instead of pointing at the killed one.
                    Environment.SetEnvironmentVariable("INVENTORY_NEWS_URL", null);
                }
            }
        }

        [Fact]
        public void BuyAndRestoreStayUnpaidAndCancelClosesThePopup()
        {
            using (var app = Skipped())
            {
                app.Do("tap Menu");
                // The popup lists CSV export among the Unlimited features.
                Assert.Contains("\"• Export to CSV\"", app.Do("tap Buy unlimited..."));
                // With no purchase in the billing test list, buying fails with this notice.
                Assert.Contains("\"Could not purchase Unlimited at this time. Try again later.\"", app.Do("tap #buyButton"));
                app.Do("tap OK");
                app.Do("tap Menu");
                app.Do("tap Buy unlimited...");
                Assert.Contains("\"Our records indicate that you have not purchased Unlimited.\"", app.Do("tap RESTORE PURCHASE"));
                app.Do("tap OK");
                app.Do("tap Menu");
                app.Do("tap Buy unlimited...");
                var home = app.Do("tap CANCEL");
                // After CANCEL the popup is gone and Menu is enabled again.
                Assert.DoesNotContain("RESTORE PURCHASE", home);
                Assert.DoesNotContain("\"Menu\" (disabled)", home);
                // The purchase flag stays false through buy, restore and cancel.
                Assert.False(app.OnUi(() => Preferences.Get("unlimited-purchased", false)));
                app.AssertNoErrors();
            }
        }

        [Fact]
        public void ExportSavesAndSharesJsonAndGatesCsv()
        {
            using (var app = Skipped())
            {
                app.Do("tab Inventory");
                app.Do("tap Menu");
                // JSON is the preselected format when saving.
                Assert.Contains("#jsonButton \"ic_radio_button_checked.png\"", app.Do("tap Save inventory..."));
                Assert.Contains("\"Inventory saved.\"", app.Do("tap OK"));
                // Single fails unless exactly one export file was written.
                var saved = Directory.GetFiles(Path.Combine(app.DataDir, "exports")).Single();
                // A saved default inventory holds the four default caches.
                Assert.Equal(4, JObject.Parse(File.ReadAllText(saved))["caches"].Count());
                app.Do("tap OK");

                app.Do("tap Menu");
                Assert.Contains("\"Share inventory as:\"", app.Do("tap Share inventory..."));
                app.Do("tap OK");
                // Share.LastRequest records the file handed to sharing; that file is written under
                // the app's cache directory and has the same text as the saved export.
                var shared = Share.LastRequest.File.FullPath;
                Assert.StartsWith(Path.Combine(app.DataDir, "cache"), shared);
                Assert.Equal(File.ReadAllText(saved), File.ReadAllText(shared));

                app.Do("tap Menu");
                app.Do("tap Share inventory...");
                // Choosing CSV on the free version shows the Unlimited notice and leaves JSON
                // selected.
                var gate = app.Do("tap #csvButton");
                Assert.Contains("\"Exporting to CSV is part of the unlimited version.\"", gate);
                Assert.Contains("#jsonButton \"ic_radio_button_checked.png\"", gate);
                app.AssertNoErrors();
            }
        }

        [Fact]
        public void ImportThroughThePickerReplacesTheInventory()
        {
            using (var app = Skipped())
            {
                app.Do("tab Inventory");
                app.Do("tap Menu");
                // Saving first gives a complete JSON inventory of the current app to edit, instead
                // of writing one by hand.
                app.Do("tap Save inventory...");
                app.Do("tap OK");
                app.Do("tap OK");
                var inventory = JObject.Parse(File.ReadAllText(Directory.GetFiles(Path.Combine(app.DataDir, "exports")).Single()));
                // Each added item sits in group 500 and cache 1 with 4 desired; only the id, the
                // name and the on-hand count differ.
                JObject Item(int id, string name, int onHand) => JObject.FromObject(new { Id = id, Name = name, GroupId = 500, CacheId = 1, Quantity = onHand, DesiredQuantity = 4 });
                ((JArray)inventory["rootGroups"]).Add(JObject.FromObject(new
                {
                    Id = 500, Name = "Camping", ParentId = 0, QuickIndex = 0, Order = 500, ChildGroups = new object[0],
                    Items = new[] { Item(900, "Camp stove", 1), Item(901, "Fuel canister", 2) }
                }));
                // The added root group Camping holds 1 + 2 = 3 on-hand units, the only ones in the
                // file, so home shows 3 after the import.
                var path = Write(app, "edited.json", inventory.ToString());

                Assert.Contains("\"Import complete.\"", Import(app, path));
                // A successful import leaves the app on StartPage showing the completion notice.
                Assert.IsType<StartPage>(app.Page);
                Assert.Contains("\"Items on hand:\"\n  \"3\"", app.Do("tap OK"));
                app.Do("tab Inventory");
                app.Do("tap All");
                app.WaitFor("Camping");
                var camping = app.Do("row list Camping");
                Assert.Contains("Camp stove", camping);
                Assert.Contains("Fuel canister", camping);
                app.AssertNoErrors();
            }
        }

        [Fact]
        public void ImportOverTheFreeQuotaOrOfABadFileIsRefused()
        {
            using (var app = Skipped())
            {
                // The refusal screen offers BUY UNLIMITED, and the existing caches are untouched.
                var refused = Import(app, Write(app, "sixty.csv", Sixty));
                Assert.Contains("On-hand items exceeds maximum for this free, limited version.", refused);
                Assert.Contains("#importBuyButton \"BUY UNLIMITED\"", refused);
                Assert.Equal(new[] { "None", "Shelter-in-place", "Bug-out bag", "Vehicle" }, CacheNames(app));
                app.Do("tap CANCEL");

                // A plain text file fails to load, and the inventory keeps its four caches.
                Assert.Contains("\"Error importing inventory.", Import(app, Write(app, "bad.txt", "not an inventory\n")));
                Assert.Equal(4, CacheNames(app).Length);
                app.AssertNoErrors();
            }
        }

        [Fact]
        public void RestoreWithAPurchaseOnRecordUnlocksAndFinishesTheRefusedImport()
        {
            using (var app = Skipped())
            {
                // The refused import stays pending; a purchase seeded afterwards and found by
                // RESTORE PURCHASE lets it finish.
                Import(app, Write(app, "sixty.csv", Sixty));
                // TestPurchases is static and shared by the process, so the finally below empties
                // it for later tests.
                Plugin.InAppBilling.CrossInAppBilling.TestPurchases.Add(new Plugin.InAppBilling.InAppBillingPurchase
                    { ProductId = StartPage.UNLIMITED_PRODUCT_ID, State = Plugin.InAppBilling.PurchaseState.Purchased, PurchaseToken = "test" });
                try
                {
                    app.Do("tap RESTORE PURCHASE");
                    app.WaitFor("Import complete.");
                    // All 60 on-hand units from Sixty are now stored.
                    Assert.Equal(60, app.OnUi(() => App.itemDAO.Count(0)));
                    Assert.Equal(new[] { "None", "Pantry", "Garage" }, CacheNames(app));
                    var menu = app.Do("tap Menu");
                    // Once Unlimited is unlocked, the menu swaps the purchase entry for Rate app.
                    Assert.Contains("#rateMenuItem \"Rate app\"", menu);
                    Assert.DoesNotContain("Buy unlimited...", menu);
                    app.AssertNoErrors();
                }
                finally { Plugin.InAppBilling.CrossInAppBilling.TestPurchases.Clear(); }
            }
        }

        [Fact]
        public void BuyWithAPurchaseMadeUnlocksRateAppWhichOpensTheStorePage()
        {
            using (var app = Skipped())
            {
                Plugin.InAppBilling.CrossInAppBilling.TestPurchases.Add(new Plugin.InAppBilling.InAppBillingPurchase
                    { ProductId = StartPage.UNLIMITED_PRODUCT_ID, State = Plugin.InAppBilling.PurchaseState.Purchased, PurchaseToken = "test" });
                try
                {
                    app.Do("tap Menu");
                    app.Do("tap Buy unlimited...");
                    // The thanks notice's OK, not the OK of the notifications offer now shown behind it.
                    var ok = app.Do("tap #buyButton").Split('\n').Last(l => l.EndsWith("\"OK\""));
                    // Each screen line reads as kind, bracketed element number and text, so the
                    // second word names the element to tap.
                    app.Do("tap " + ok.Trim().Split(' ')[1]);
                    app.Do("tap Menu");
                    app.Do("tap Rate app");
                    // CrossStoreReview.LastRequest records what the rating entry opened.
                    Assert.Equal("store page YOUR_ANDROID_PACKAGE_NAME", Plugin.StoreReview.CrossStoreReview.LastRequest);
                    app.AssertNoErrors();
                }
                finally { Plugin.InAppBilling.CrossInAppBilling.TestPurchases.Clear(); }
            }
        }

        // ---- the import rules (StartPage.loadDataFromString) ------------------------------------

        static Tuple<int, string> Load(string text) => StartPage.loadDataFromString(text).Result;

        /// <summary>
        /// Load blocks on loadDataFromString and returns a status with a message: here 0 means the
        /// import completed, 1 means it was over the free quota, and 2 means the text was
        /// unreadable.
        /// </summary>
        [Fact]
        public void JsonAndCsvImportsReplaceTheWholeInventory()
        {
            using (var app = Skipped())
            {
                // A quoted sub-category containing a comma becomes nested groups, Water and then
                // Bottled under Food. The unknown unit crates and a row with no cache or category
                // exercise the fallbacks checked below.
                var csv = Header + "Pantry,Food,\"Water,Bottled\",Sparkling water,2,6,crates,,,\n,,,Loose item,1,1,cans,,,\n";
                Assert.Equal(0, Load(csv).Item1);
                Assert.Equal(new[] { "None", "Pantry" }, CacheNames(app));
                app.OnUi(() =>
                {
                    var food = App.itemGroupDAO.GetQuick(1, true);
                    Assert.Equal("Food", food.Name);
                    var bottled = food.ChildGroups.Single().ChildGroups.Single();
                    Assert.Equal("Bottled", bottled.Name);
                    var item = bottled.Items.Single();
                    // The unknown unit name becomes custom unit 100, and the item refers to it by
                    // that index.
                    Assert.Equal(100, item.Units);
                    Assert.Equal("crates", App.customUnitDAO.Get(100).Name);
                    // An empty cache field puts the item in cache 0.
                    Assert.Equal(0, App.itemDAO.GetForName("Loose item").CacheId);
                    // The categoryless row lands in a quick group named Uncategorized, and quick
                    // slot 3 gets the placeholder Category 3.
                    Assert.Equal("Uncategorized", App.itemGroupDAO.GetQuick(2).Name);
                    Assert.Equal("Category 3", App.itemGroupDAO.GetQuick(3).Name);
                    return 0;
                });

                // The JSON form: three root groups with quick indexes 1 to 3, one cache, no custom
                // units and metric set.
                var json = "{\"rootGroups\":[{\"Id\":1,\"Name\":\"Gear\",\"QuickIndex\":1,\"ChildGroups\":[],\"Items\":[{\"Id\":1,\"Name\":\"Rope\",\"GroupId\":1,\"CacheId\":0,\"Quantity\":5,\"DesiredQuantity\":5}]},"
                         + "{\"Id\":2,\"Name\":\"B\",\"QuickIndex\":2,\"ChildGroups\":[],\"Items\":[]},{\"Id\":3,\"Name\":\"C\",\"QuickIndex\":3,\"ChildGroups\":[],\"Items\":[]}],"
                         + "\"caches\":[{\"Id\":0,\"Name\":\"None\",\"Order\":0}],\"customUnits\":[],\"metric\":true}";
                Assert.Equal(0, Load(json).Item1);
                // Importing JSON drops the caches, items and custom units that the CSV import
                // created.
                Assert.Equal(new[] { "None" }, CacheNames(app));
                Assert.Equal("Rope", app.OnUi(() => App.itemDAO.Get().Single().Name));
                Assert.Empty(app.OnUi(() => App.customUnitDAO.Get()));
                Assert.True(app.OnUi(() => Preferences.Get("metric", false)));
                app.AssertNoErrors();
            }
        }

        [Fact]
        public void FreeQuotaAllowsFiftyOnHandUnits()
        {
            using (var app = Skipped())
            {
                // 30 + 21 = 51 units is refused with status 1 and changes nothing; 30 + 20 = 50 is
                // accepted.
                Assert.Equal(1, Load(Header + "A,Food,Canned,Beans,30,0,,,,\nA,Food,\"Canned,Soup\",Soup,21,0,,,,\n").Item1);
                Assert.Equal(4, CacheNames(app).Length);
                Assert.Equal(0, Load(Header + "A,Food,Canned,Beans,30,0,,,,\nA,Food,\"Canned,Soup\",Soup,20,0,,,,\n").Item1);
                Assert.Equal(50, app.OnUi(() => App.itemDAO.Count(0)));
                app.AssertNoErrors();
            }
        }

        [Fact]
        public void UnreadableTextGivesAnErrorAndKeepsTheInventory()
        {
            using (var app = Skipped())
            {
                // Text that is neither CSV nor JSON gives status 2 with an empty message.
                Assert.Equal(Tuple.Create(2, ""), Load("hello"));
                Assert.Equal(2, Load("{\"rootGroups\": [ {\"Id\": \"x\"").Item1);
                // A bad date or a non-integer count gives status 2 with a message that names the
                // value.
                Assert.Equal(Tuple.Create(2, "Bad date format: 31/31/2027"), Load(Header + "A,Food,,Beans,1,0,,31/31/2027,,\n"));
                Assert.Equal(Tuple.Create(2, "Bad value type for column OnHand: 2.5\nNote: OnHand and Desired must be integers"),
                    Load(Header + "A,Food,,Beans,2.5,0,,,,\n"));
                Assert.Equal(4, CacheNames(app).Length);
                app.AssertNoErrors();
            }
        }
    }
}

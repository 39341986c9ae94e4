/*
 * Keeps the start page's status panels and offers in step with app-wide messages, and shows a web
 * news feed with a daily news check. The constructor registers the page as App.startPage, starts
 * the reference-database version check in the background, builds the news web view and subscribes
 * to messages. It then starts notification and sync setup off the UI thread. Each message handler
 * that touches controls hops onto the main thread first. The dataDirty flag links change messages
 * to OnAppearing: messages set it, and setupUi runs only when it is set. News JSON is fetched only
 * when the last successful check is more than a day old; it drives a "new" badge and a tip panel.
 */
using System;
using System.Net.Http;
using System.Threading.Tasks;
using System.Collections.Generic;
using System.CodeDom.Compiler;
using Newtonsoft.Json;
using Xamarin.Forms;
using Xamarin.Forms.Xaml;
using Xamarin.Essentials;
using Debug = System.Diagnostics.Debug;
using Plugin.InAppBilling;
using Plugin.StoreReview;

namespace Inventory
{
    public partial class StartPage : ContentPage
    {
        /// <summary>
        /// Set by inventory and cache change messages and at the end of construction. OnAppearing
        /// rebuilds the UI only while it is true and then clears it; the import handler clears it
        /// after its own rebuild.
        /// </summary>
        private bool dataDirty;
        Dictionary<string,string> startupMessage;
        /// <summary>
        /// Recreated on every news setup and made the page's BindingContext, so the news web view
        /// loads its Url.
        /// </summary>
        private WebViewModel webViewModel;
        /// <summary>
        /// setupNewsSection runs again on each refresh tap; this flag attaches the Navigating
        /// handler only once, so one link tap never opens several external windows.
        /// </summary>
        private bool webViewConfigured = false;

        public static Dictionary<int, Dictionary<int,int>> wolfyFSM;

        /// <summary>
        /// Target type for the JSON that Newtonsoft.Json deserializes from the news endpoint.
        /// RefreshNewsObjectAsync reads datetime for the "new" badge and tip for the tip panel.
        /// </summary>
        public class NewsObject
        {
            /// <summary>
            /// Compared as a plain integer with the stored "news-datetime" preference; a larger
            /// value counts as newer news.
            /// </summary>
            public int datetime { get; set; }
            public string html { get; set; }
            public string url { get; set; }
            public bool OnNewsTab { get; set; }
            public string[] ToDoItems { get; set; }
            public string[] DisplayTaxLotPicker { get; set; }
            public string[] DisplayPicker { get; set; }
            public string[] DisplayNumbersLabel { get; set; }
            public string comment { get; set; }
            /// <summary>
            /// Nullable, so a key missing from the JSON stays null instead of becoming 0.
            /// </summary>
            public int? DefaultTaxBatchAge { get; set; }
            public string NewEULA { get; set; }
            public int IgnoreTaxLotOldestAssumption { get; set; }
            public string tip { get; set; }
        }
        /// <summary>
        /// Cleared before each fetch, so a failed request leaves it null and the badge and tip code
        /// after the fetch is skipped.
        /// </summary>
        private StartPage.NewsObject newsObject = null;
        private string sentInventoryFilepath = null;

        public const int IMPORT_SUCCESS = 0;
        public const int IMPORT_FAIL_PURCHASE = 1;
        public const int IMPORT_FAIL_DATA = 2;

        private bool unlimitedPurchased = false;
        public const string UNLIMITED_PRODUCT_ID = "iw20200528";

        public const int ITEM_PURCHASED = 1;
        public const int ITEM_NOT_PURCHASED = 2;
        public const int PAYMENT_PENDING = 3;
        public const int BILLING_SERVER_ERROR = 4;
        public const int PURCHASE_CANCELLED = 5;
        public const int PAYMENT_PROBLEM = 6;

        private bool pendingImport = false;

        // --------------------------------------------------Constructors-------------------------------------------------
        public StartPage(Dictionary<string, string> startupMessage = null)
        {
            this.startupMessage = startupMessage;
            Debug.WriteLine("StartPage()");
            App.Log += "StartPage()\n";
            // Must come before setupNewsSection and the handlers, which use named XAML elements
            // such as newsLayout and purchaseLayout.
            InitializeComponent();
            App.startPage = this;
            // Being async void, this returns at its first await, so the constructor goes on while
            // the database copy runs on a worker thread.
            checkDBVersions();
            setupNewsSection();

            // Change messages only mark the data as stale; the costly setupUi call waits for the
            // next OnAppearing.
            MessagingCenter.Subscribe<InventoryChangeMessage>(this, InventoryChangeMessage.INVENTORY_CHANGE_MESSAGE, message => {
                dataDirty = true;
            });
            MessagingCenter.Subscribe<CachesChangeMessage>(this, CachesChangeMessage.CACHES_CHANGE_MESSAGE, message => {
                dataDirty = true;
            });
            // An import rebuilds the UI at once on the main thread, because the message may arrive
            // from a background thread. Clearing the flag afterwards stops the next OnAppearing
            // from rebuilding again.
            MessagingCenter.Subscribe<InventoryImportedMessage>(this, InventoryImportedMessage.INVENTORY_IMPORTED_MESSAGE, message => {
                MainThread.BeginInvokeOnMainThread(() =>
                {
                    setupUi();
                    dataDirty = false;
                });
            });
            // After a purchase the purchase offer goes away. The notification and sync offers
            // appear unless their persisted "hide" flags record an earlier dismissal.
            MessagingCenter.Subscribe<UnlimitedPurchasedMessage>(this, UnlimitedPurchasedMessage.UNLIMITED_PURCHASED_MESSAGE, message => {
                MainThread.BeginInvokeOnMainThread(() =>
                {
                    purchaseLayout.IsVisible = false;
                    if (!Preferences.Get("hide-notifications-offer", false))
                    {
                        notificationsLayout.IsVisible = true;
                    }
                    else
                    {
                        notificationsLayout.IsVisible = false;
                    }
                    if (!Preferences.Get("hide-sync-offer", false))
                    {
                        syncLayout.IsVisible = true;
                    }
                    else
                    {
                        syncLayout.IsVisible = false;
                    }
                });
            });
            MessagingCenter.Subscribe<ExpiryNotificationsStatusMessage>(this, ExpiryNotificationsStatusMessage.EXPIRY_NOTIFICATIONS_STATUS_MESSAGE, message => {
                MainThread.BeginInvokeOnMainThread(() =>
                {
                    // The three ON states share one branch. The label starts as "ON" and is then
                    // refined, so STATUS_ON_ERROR ends up as "ON (Error)".
                    switch (message.Status) {
                        case ExpiryNotifications.STATUS_ON:
                        case ExpiryNotifications.STATUS_ON_ERROR:
                        case ExpiryNotifications.STATUS_ON_NEED_INTERNET:
                            notificationsLabel.Text = "ON";
                            if (message.Status == ExpiryNotifications.STATUS_ON_NEED_INTERNET) {
                                notificationsLabel.Text = "ON (Need Internet)";
                            } else if (message.Status == ExpiryNotifications.STATUS_ON_ERROR) {
                                notificationsLabel.Text = "ON (Error)";
                            }
                            if (message.Status == ExpiryNotifications.STATUS_ON_ERROR) {
                                // Auto height lets the error row grow to fit the message, and the
                                // retry button is re-enabled for another attempt.
                                notificationsErrorRow.Height = GridLength.Auto;
                                notificationsErrorLabel.Text = message.Message;
                                retryNotificationsButton.IsEnabled = true;
                            } else {
                                notificationsErrorRow.Height = 0;
                                notificationsErrorLabel.Text = "";
                            }
                            
                            // Once notifications are on, the offer to enable them is hidden for
                            // good by persisting "hide-notifications-offer".
                            if (notificationsLayout.IsVisible) {
                                Preferences.Set("hide-notifications-offer", true);
                                notificationsLayout.IsVisible = false;
                            }
                            break;
                        case ExpiryNotifications.STATUS_OFF:
                        case ExpiryNotifications.STATUS_OFF_NEED_PERMISSIONS:
                            // The OFF states collapse the error row so a stale error message does
                            // not stay visible.
                            notificationsErrorRow.Height = 0;
                            notificationsErrorLabel.Text = "";
                            notificationsLabel.Text = "OFF";
                            if (message.Status == ExpiryNotifications.STATUS_OFF_NEED_PERMISSIONS) {
                                notificationsLabel.Text = "OFF (Permissions)";
                            }
                            break;
                    }
                });
            });
            MessagingCenter.Subscribe<SyncStatusMessage>(this, SyncStatusMessage.SYNC_STATUS_MESSAGE, message => {
                MainThread.BeginInvokeOnMainThread(() => {
                    switch (message.Status) {
                        case SyncUtils.STATUS_ON:
                            syncStatusLabel.Text = "ON";
                            syncNowButton.Text = "SYNC NOW";
                            syncNowButton.IsVisible = true;
                            lastSyncLayout.IsVisible = true;
                            break;
                        case SyncUtils.STATUS_ON_ERROR:
                            syncStatusLabel.Text = "ON (Needs retry)";
                            // The message replaces the last-sync text only when it is non-empty;
                            // otherwise the previous last-sync line stays.
                            if (message.Message != null && message.Message.Length > 0) {
                                lastSyncLabel.Text = message.Message;
                            }
                            syncNowButton.Text = "RETRY";
                            syncNowButton.IsVisible = true;
                            lastSyncLayout.IsVisible = true;
                            break;
                        case SyncUtils.STATUS_ON_NEED_PERMISSIONS:
                            syncStatusLabel.Text = "ON (Needs permissions)";
                            if (message.Message != null && message.Message.Length > 0) {
                                lastSyncLabel.Text = message.Message;
                            }
                            syncNowButton.Text = "SYNC NOW";
                            syncNowButton.IsVisible = true;
                            lastSyncLayout.IsVisible = true;
                            break;
                        case SyncUtils.STATUS_ON_NEED_INTERNET:
                            syncStatusLabel.Text = "ON (Need Internet)";
                            syncNowButton.Text = "SYNC NOW";
                            syncNowButton.IsVisible = true;
                            lastSyncLayout.IsVisible = true;
                            break;
                        // OFF and the verify and sign-in states hide the last-sync line, since no
                        // sync result applies to them.
                        case SyncUtils.STATUS_OFF:
                            syncStatusLabel.Text = "OFF";
                            lastSyncLayout.IsVisible = false;
                            break;
                        case SyncUtils.STATUS_VERIFY_EMAIL:
                            syncStatusLabel.Text = "VERIFY EMAIL";
                            lastSyncLayout.IsVisible = false;
                            break;
                        case SyncUtils.STATUS_VERIFY_PASSWORD:
                            syncStatusLabel.Text = "VERIFY PASSWORD";
                            lastSyncLayout.IsVisible = false;
                            break;
                        case SyncUtils.STATUS_SIGN_IN:
                            syncStatusLabel.Text = "SIGN-IN";
                            lastSyncLayout.IsVisible = false;
                            // Reaching sign-in hides the sync offer for good by persisting
                            // "hide-sync-offer".
                            if (syncLayout.IsVisible) {
                                Preferences.Set("hide-sync-offer", true);
                                syncLayout.IsVisible = false;
                            }
                            break;
                        case SyncUtils.STATUS_SIGN_IN_FAILED:
                            syncStatusLabel.Text = "SIGN-IN FAILED";
                            lastSyncLayout.IsVisible = false;
                            break;
                        case SyncUtils.STATUS_UPDATE_LAST_SYNC:
                            // Shown as the short date followed by the long time, both in the
                            // device culture's format.
                            lastSyncLabel.Text = "Last sync: " + message.LastSync.ToShortDateString()
                                                 + " " + message.LastSync.ToLongTimeString();
                            lastSyncLayout.IsVisible = true;
                            break;
                    }
                });
            });

            // Makes the first OnAppearing after construction build the UI.
            dataDirty = true;

            // The price is looked up only while the persisted purchase flag is false.
            if(!Preferences.Get("unlimited-purchased", false))
            {
                setPurchasePrice();
            }

            // Also async void, so the constructor does not wait for notification or sync setup.
            initNotificationsAndSync();

            Connectivity.ConnectivityChanged += ConnectivityChanged;

            Debug.WriteLine("StartPage() done");
        }
        private async void initNotificationsAndSync() {
            // Runs off the UI thread, one step after the other: sync state setup starts only after
            // the expiry-notification update completes.
            await Task.Run(async () =>
            {
                await ExpiryNotifications.Update(true);
                Debug.WriteLine("StartPage: ExpiryNotifications.Update done");
                await SyncUtils.InitState().ConfigureAwait(false);
                Debug.WriteLine("StartPage: SyncUtils.initState done");
            });
        }
        /// <summary>
        /// Every connectivity change refreshes notification status. An automatic sync event goes to
        /// the sync state machine only when full internet access is reported.
        /// </summary>
        private async void ConnectivityChanged(object sender, ConnectivityChangedEventArgs e)
        {
            await ExpiryNotifications.Update(true);

            if (Connectivity.NetworkAccess == NetworkAccess.Internet)
            {
                await Task.Run(async () =>
                {
                    await SyncUtils.RunFSM(SyncUtils.EVENT_AUTO_SYNC).ConfigureAwait(false);
                });
            }
        }
        private async void OnRetryNotificationsClicked(object sender, EventArgs e) {
            // Disabled while the update runs so repeated taps cannot start overlapping updates.
            // The "..." stays until a status message replaces the error text.
            retryNotificationsButton.IsEnabled = false;
            notificationsErrorLabel.Text = "...";
            await ExpiryNotifications.Update(true);
            retryNotificationsButton.IsEnabled = true;
        }
        private async void OnSyncClicked(object sender, EventArgs e) {
            // The button stays disabled until the sync call completes, preventing concurrent syncs
            // from repeated taps.
            syncNowButton.IsEnabled = false;
            await SyncUtils.Sync(false);
            syncNowButton.IsEnabled = true;
        }
        private async void checkDBVersions()
        {
            await Task.Run(async () =>
            {
                await Task.Delay(1).ConfigureAwait(false);
                // The bundled reference database is copied only when the stored version is below
                // LATEST_DB_VERSION. The version is written after the copy, so a copy that throws is attempted
                // again on the next start.
                if(Preferences.Get("db-version", 0) < App.LATEST_DB_VERSION)
                {
                    Debug.WriteLine("StartPage.checkDBVersions(): Updating to DB version " + App.LATEST_DB_VERSION.ToString());
                    DependencyService.Get<IFileHelper>().CopyDatabaseFromBundle("ItemsReference.db3");
                    Preferences.Set("db-version", App.LATEST_DB_VERSION);
                }
            });
        }
        private void setupNewsSection()
        {
            Debug.WriteLine("StartPage.setupNewsSection()");
            // Without internet the web view is hidden and a refresh prompt is shown. Its button
            // calls this method again to retry.
            if (Connectivity.NetworkAccess == NetworkAccess.Internet)
            {
                newsLayout.IsVisible = true;
                refreshForNewsLayout.IsVisible = false;

                webViewModel = new WebViewModel();
                webViewModel.Url = ServiceUrls.News + "/app-news/";
                BindingContext = webViewModel;
                if(!webViewConfigured)
                {
                    webViewConfigured = true;
                    // A navigation to the page's own source URL proceeds inside the web view. Any
                    // other URL starting with "http" is handed to the system launcher and
                    // cancelled here, so the news view stays on the news page. URLs with other
                    // schemes are not intercepted.
                    newsWebView.Navigating += (s, e) =>
                    {
                        Debug.WriteLine(e.Url);
                        Debug.WriteLine(((UrlWebViewSource)newsWebView.Source).Url);
                        if (!e.Url.Equals(((UrlWebViewSource)newsWebView.Source).Url) && e.Url.StartsWith("http", StringComparison.Ordinal))
                        {
                            try
                            {
                                Launcher.OpenAsync(new Uri(e.Url));
                            }
                            catch (Exception ex)
                            {
                                Debug.WriteLine("Couldn't open URL: " + e.Url);
                            }
                            e.Cancel = true;
                        }
                    };
                }
            }
            else
            {
                newsLayout.IsVisible = false;
                refreshForNewsLayout.IsVisible = true;
            }
            Debug.WriteLine("StartPage.setupNewsSection() done");
        }
        /// <summary>
        /// Rebuilds the news view model and web view source from the current connectivity state.
        /// </summary>
        private void OnRefreshClicked(object sender, EventArgs e)
        {
            setupNewsSection();
        }
        protected override void OnAppearing()
        {
            Debug.WriteLine("StartPage.OnAppearing");
            base.OnAppearing();

            if (dataDirty)
            {
                setupUi();
                dataDirty = false;
            }

            // The default date far in the past makes the very first appearance fetch news.
            DateTime pNewsDateTimeLastChecked = Preferences.Get("news-datetime-last-checked", new DateTime(2000, 1, 1));
            TimeSpan ctToLastChecked = DateTime.Now - pNewsDateTimeLastChecked;
            // For example, a last check 30 hours ago gives 1.25 days and triggers a fetch. Exactly
            // 24 hours gives 1.0, which is not greater than 1, so no fetch.
            if (ctToLastChecked.TotalDays > 1)
            {
                // Not awaited; the page finishes appearing while the fetch continues in the
                // background.
                RefreshNewsObjectAsync();
            }

            Debug.WriteLine("StartPage.OnAppearing done");
        }
        private async void RefreshNewsObjectAsync()
        {
            Debug.WriteLine("StartPage.RefreshNewsObjectAsync internetOn=" + (Connectivity.NetworkAccess == NetworkAccess.Internet));
                              
            // Without internet, nothing changes, including the last-checked time, so the next
            // appearance tries again.
            if (Connectivity.NetworkAccess != NetworkAccess.Internet)
            {
                Debug.WriteLine("StartPage.RefreshNewsObjectAsync done (no internet)");
                return;
            }
            newsObject = null;
            await Task.Run(async () =>
            {
                try
                {
                    // The network request and parsing run inside Task.Run, away from the UI
                    // thread.
                    HttpClient httpClient = new HttpClient(new HttpClientHandler());
                    Uri uri = new Uri(ServiceUrls.News + "/app-news.json");
                    HttpResponseMessage responseMessage;
                    responseMessage = await httpClient.GetAsync(uri).ConfigureAwait(false);
                    if (responseMessage.IsSuccessStatusCode)
                    {
                        // Recorded on any success status before parsing, so a response that fails
                        // to parse still counts as checked for the next day. A failed status or an
                        // exception leaves the time unchanged, so the next appearance retries.
                        Preferences.Set("news-datetime-last-checked", DateTime.Now);

                        string responseText = await responseMessage.Content.ReadAsStringAsync().ConfigureAwait(false);
                        // A parse error throws and is caught below, leaving newsObject null.
                        newsObject = Newtonsoft.Json.JsonConvert.DeserializeObject<StartPage.NewsObject>(responseText);
                    }
                }
                catch (Exception ex)
                {
                    Debug.WriteLine("StartPage.RefreshNewsObjectAsync ex=" + ex);
                }

                if (newsObject != null)
                {
                    int pNewsDateTime = Preferences.Get("news-datetime", 0);
                    // This method only reads "news-datetime". The badge shows whenever the server
                    // value is newer than the stored one.
                    if (newsObject.datetime > pNewsDateTime)
                    {
                        Device.BeginInvokeOnMainThread(() => newButton.IsVisible = true);
                    }
                    // The tip is persisted even when it is null or empty.
                    Preferences.Set("wolfy-tip-of-the-week", newsObject.tip);
                    // Control changes must go through the main thread because this code runs on a
                    // worker thread. An empty or missing tip hides the panel.
                    Device.BeginInvokeOnMainThread(() => {
                        if (newsObject.tip != null && newsObject.tip.Length > 0)
                        {
                            wolfyTipOfTheWeekLabel.Text = newsObject.tip;
                            wolfyTipOfTheWeekLayout.IsVisible = true;
                        }
                        else
                        {
                            wolfyTipOfTheWeekLayout.IsVisible = false;
                        }
                    });
                }
                Debug.WriteLine("StartPage.RefreshNewsObjectAsync done background portion");
            });
            // Logged only after the background part, including any UI posts it queued, has
            // finished.
            Debug.WriteLine("StartPage.RefreshNewsObjectAsync done");
        }
    }
}

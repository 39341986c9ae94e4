/*
 * Code-behind for a Xamarin.Forms page that lists inventory items and categories for one of three
 * quick groups or for all root groups. It also hosts popups for search, jumping to a category,
 * choosing an export format, importing a file, and the in-app purchase that CSV export requires.
 * MessagingCenter messages only set dirty flags, and OnAppearing rebuilds through setupUi when one
 * is set. setupUi loads data on a pool thread, then applies the tab labels on the main thread. It
 * also records the group that Add and Jump use, so those toolbar actions depend on an earlier
 * rebuild. Export text is built as JSON or CSV from DAO data.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Threading;
using System.Threading.Tasks;
using Newtonsoft.Json;
using Xamarin.Essentials;
using Xamarin.Forms;
using Xamarin.Forms.Xaml;
using Preferences = Xamarin.Essentials.Preferences;

namespace Inventory
{
    public partial class InventoryPage : ContentPage
    {
        /// <summary>
        /// Index of the highlighted tab. Values 0 to 2 pick a quick group, passed to GetQuick as 1
        /// to 3, and 3 means all root groups. OnQuickLabelClicked sets it from a label's StyleId.
        /// </summary>
        private int selectedQuickGroupIndex = 0;
        /// <summary>
        /// Rows shown in listView. setupUi replaces this collection with a new one on each rebuild
        /// instead of clearing it, and sets it as ItemsSource only after the load finishes.
        /// </summary>
        private ObservableCollection<ItemModel> itemModels;
        /// <summary>
        /// Set by the message subscriptions and the constructor. OnAppearing rebuilds only while it
        /// is true, then clears it.
        /// </summary>
        private bool dataDirty = false;
        /// <summary>
        /// While true, tapping a row toggles its check mark instead of navigating, and any toolbar
        /// tap first calls OnCancelClicked.
        /// </summary>
        private bool deleteMode = false;
        /// <summary>
        /// quickLabels and quickBoxes are parallel arrays of four, indexed like
        /// selectedQuickGroupIndex. Entry 3 is the all-groups tab, which never gets a title
        /// assigned.
        /// </summary>
        private Label[] quickLabels;
        private BoxView[] quickBoxes;
        /// <summary>
        /// quickLabelTitles has three entries and quickLabelSelected has four. Both are filled on
        /// the pool thread in setupUi and then copied to the controls on the main thread.
        /// </summary>
        private string[] quickLabelTitles;
        private bool[] quickLabelSelected;
        /// <summary>
        /// Group that Add creates items in and that Jump starts from. It is null until the first
        /// setupUi finishes, and it stays null in all-groups mode when there are no root groups.
        /// </summary>
        private ItemGroup defaultItemAddGroup = null;
        /// <summary>
        /// Lets only one setupUi run fill itemModels at a time, for example when OnAppearing and a
        /// tab tap both trigger a rebuild.
        /// </summary>
        private readonly SemaphoreSlim setupUiLock = new SemaphoreSlim(1, 1);

        // for exporting inventory
        private const int CSV_EXPORT = 0;
        /// <summary>
        /// Format choice values. exportFormatChoice starts at JSON_EXPORT.
        /// </summary>
        private const int JSON_EXPORT = 1;
        /// <summary>
        /// Destination values. They reuse the numbers 0 and 1 but are only compared with
        /// exportDestinationChoice.
        /// </summary>
        private const int SHARE_EXPORT = 0;
        private const int SAVE_EXPORT = 1;
        private int exportFormatChoice = 1;
        private int exportDestinationChoice = SHARE_EXPORT;

        // for category picker
        private static int pickerIndex;
        /// <summary>
        /// Maps between picker row index and group. The Jump branch reads
        /// itemGroupId_pickerIndexMap to preselect the current group, and the picker callbacks read
        /// pickerIndex_itemGroupMap to turn a picked row back into a group. Being static, they are
        /// shared by every page instance.
        /// </summary>
        public static Dictionary<int, ItemGroup> pickerIndex_itemGroupMap;
        public static Dictionary<int, int> itemGroupId_pickerIndexMap;
        public static Dictionary<string, ItemGroup> searchCategoryMap;
        /// <summary>
        /// Set when an inventory change message reports a category change. It is static, so all
        /// instances share it.
        /// </summary>
        static private bool itemGroupsDirty = false;
        private static List<string> categoryTreeList;
        public static List<ItemGroupModel> categoryTreeModelList;

        /// <summary>
        /// Wires the tab arrays, subscribes to four messages, starts the category tree build in the
        /// background, and marks the data dirty.
        /// </summary>
        public InventoryPage()
        {
            InitializeComponent();
            
            itemModels = new ObservableCollection<ItemModel>();
            // Order matters: index 3 must be the all-groups label and box to match
            // selectedQuickGroupIndex 3 in setupUi.
            quickLabels = new Label[] { quick0Label, quick1Label, quick2Label, allGroupsLabel };
            quickBoxes = new BoxView[] { quick0Box, quick1Box, quick2Box, allGroupsBox};
            quickLabelTitles = new string[] { " ", " ", " " };
            // Marks the first tab selected to match selectedQuickGroupIndex 0 until setupUi
            // recomputes all four flags.
            quickLabelSelected = new bool[] { true, false, false, false };

            // An inventory change only marks the page dirty, and the rebuild waits for
            // OnAppearing. Edits made on pushed pages therefore show up when the user returns
            // here.
            MessagingCenter.Subscribe<InventoryChangeMessage>(
                this,
                InventoryChangeMessage.channel,
                message =>
                {
                    dataDirty = true;
                    if (message.IsItemGroupChange)
                    {
                        itemGroupsDirty = true;
                    }
                }
            );

            MessagingCenter.Subscribe<CachesChangeMessage>(
                this,
                CachesChangeMessage.channel,
                message =>
                {
                    dataDirty = true;
                }
            );

            MessagingCenter.Subscribe<InventoryExportedMessage>(
                this,
                InventoryExportedMessage.channel,
                message =>
                {
                    // Popup changes are marshalled to the main thread. The notice receives
                    // disableToolbar and onOkNoticeClicked, which turn the toolbar off and back
                    // on.
                    MainThread.BeginInvokeOnMainThread(() =>
                    {
                        noticePopup.configure(
                            "Inventory saved.",
                            disableToolbar,
                            onOkNoticeClicked
                        );
                        noticePopup.show();
                    });
                }
            );

            MessagingCenter.Subscribe<InventoryImportedMessage>(
                this,
                InventoryImportedMessage.channel,
                message =>
                {
                    // After an import, the list is rebuilt at once and the flag cleared, so the
                    // next OnAppearing skips a second rebuild. setupUi is async void, so the flag
                    // clears before the rebuild completes.
                    MainThread.BeginInvokeOnMainThread(() =>
                    {
                        setupUi();
                        dataDirty = false;
                    });
                }
            );

            // Builds the category tree on a pool thread; the constructor does not wait for it.
            Task.Run(async () =>
            {
                await Task.Delay(1);
                buildCategoryTreeList();
            });

            // Guarantees the first OnAppearing fills the list.
            dataDirty = true;
        }

        protected override void OnAppearing()
        {
            base.OnAppearing();

            // Nothing is reloaded when no message has arrived since the last rebuild.
            if (dataDirty)
            {
                // An open search popup is re-queried with its current text, so its results reflect
                // changes made on pages pushed from it.
                if (searchPopup.IsVisible)
                {
                    populateResultsList(searchEntry.Text);
                }

                setupUi();
                dataDirty = false;
            }
        }

        /// <summary>
        /// Rebuilds the list rows and tab headers. Callers cannot await it because it is async
        /// void, so code after a call runs before the rebuild ends. The lock is taken first and
        /// released only after ItemsSource is set, so overlapping calls run one after another.
        /// </summary>
        async private void setupUi()
        {
            await setupUiLock.WaitAsync();
            await Task.Run(async () =>
            {
                await Task.Delay(1).ConfigureAwait(false);

                // The Add and Jump toolbar actions use this group. It is the selected quick group,
                // or in all-categories mode the first root group. It is chosen here and set once
                // found, so an Add tapped during the load still finds the previous group.
                ItemGroup addGroup = null;
                // Only the selected quick group is fetched with the extra true argument and passed
                // to buildQuickList. The other two are fetched only to read their names.
                for (int index = 0; index < 3; index++)
                {
                    if (selectedQuickGroupIndex == index)
                    {
                        // The tab index is zero-based while GetQuick takes 1 to 3, so tab 0 asks
                        // for quick group 1.
                        ItemGroup itemGroup = App.itemGroupDAO.GetQuick(index + 1, true);
                        addGroup = itemGroup;
                        buildQuickList(itemGroup);
                        quickLabelTitles[index] = itemGroup.Name;
                        quickLabelSelected[index] = true;
                    }
                    else
                    {
                        ItemGroup itemGroup2 = App.itemGroupDAO.GetQuick(index + 1);
                        quickLabelTitles[index] = itemGroup2.Name;
                        quickLabelSelected[index] = false;
                    }
                }

                // All-groups mode lists each root group as a row, then its items sorted by name,
                // then its direct child groups flagged true. Grandchildren are not expanded.
                // Example: root A with items Z and B and child C gives rows A, B, Z, C.
                if (selectedQuickGroupIndex == 3)
                {
                    itemModels = new ObservableCollection<ItemModel>();

                    List<ItemGroup> rootItemGroups = App.itemGroupDAO.RootGroups(true, true);
                    foreach (ItemGroup itemGroup in rootItemGroups)
                    {
                        if (addGroup == null)
                        {
                            // The first root group returned becomes the Add and Jump target.
                            addGroup = itemGroup;
                        }

                        itemModels.Add(new ItemModel(itemGroup));
                        foreach (Item item in itemGroup.Items.OrderBy(i => i.Name))
                        {
                            itemModels.Add(new ItemModel(item));
                        }
                        foreach (ItemGroup childItemGroup in itemGroup.ChildGroups)
                        {
                            itemModels.Add(new ItemModel(childItemGroup, true));
                        }
                    };

                    quickLabelSelected[3] = true;
                }
                else
                {
                    quickLabelSelected[3] = false;
                }
                // In all-groups mode with no root groups this stores null. Jump then does nothing,
                // and Add only reruns setupUi.
                defaultItemAddGroup = addGroup;

                // Control properties are changed on the main thread, using the titles and
                // selection flags computed above.
                MainThread.BeginInvokeOnMainThread(() =>
                {
                    for (int index = 0; index < 4; index++)
                    {
                        // Only the three quick tabs get titles; the all-groups label keeps the
                        // text it already has.
                        if (index < 3)
                        {
                            quickLabels[index].Text = quickLabelTitles[index];
                        }

                        if (quickLabelSelected[index])
                        {
                            quickLabels[index].FontAttributes = FontAttributes.Bold;
                            quickBoxes[index].IsVisible = true;
                        }
                        else
                        {
                            quickLabels[index].FontAttributes = FontAttributes.None;
                            quickBoxes[index].IsVisible = false;
                        }
                    }

                    // Once OnHideWolfyClicked stores this preference, every rebuild keeps
                    // wolfyGrid hidden.
                    wolfyGrid.IsVisible = !Preferences.Get("wolfy-hide-inventory", false);
                });
            });

            // Runs after the awaited pool-thread work and points the list at the collection just
            // built.
            listView.ItemsSource = itemModels;
            setupUiLock.Release();
        }

        /// <summary>
        /// Starts a fresh collection, so rows from the previous tab or mode are dropped, then fills
        /// it from the chosen quick group.
        /// </summary>
        private void buildQuickList(ItemGroup itemGroup)
        {
            itemModels = new ObservableCollection<ItemModel>();
            buildListHelper(itemGroup);
        }

        /// <summary>
        /// Flattens two levels. First come the group's own items by name. Then each child group
        /// follows as a row flagged false, with its items by name and its own child groups as rows
        /// flagged true. Example: group G with items b and a, and child C holding item x and
        /// subgroup D, gives rows a, b, C, x, D.
        /// </summary>
        private void buildListHelper(ItemGroup itemGroup)
        {
            foreach (Item item in itemGroup.Items.OrderBy(i => i.Name))
            {
                itemModels.Add(new ItemModel(item));
            }

            foreach (ItemGroup childItemGroup in itemGroup.ChildGroups)
            {
                itemModels.Add(new ItemModel(childItemGroup, false));
                foreach (Item item in childItemGroup.Items.OrderBy(i => i.Name))
                {
                    itemModels.Add(new ItemModel(item));
                }
                foreach (ItemGroup itemGroup2 in childItemGroup.ChildGroups)
                {
                    itemModels.Add(new ItemModel(itemGroup2, true));
                }
            }
        }

        /// <summary>
        /// Handles toolbar taps by comparing the tapped item's Text with Menu, Add, Search and Jump
        /// to Category, so the XAML texts must match these strings. Every tap first closes the
        /// picker and search popups and leaves delete mode. Only Menu toggles the menu; any other
        /// tap closes it.
        /// </summary>
        private async void OnClickAsync(object sender, EventArgs eventArgs)
        {
            ToolbarItem toolbarItem = (ToolbarItem)sender;

            pickerPopup.IsVisible = false;
            searchPopup.IsVisible = false;

            if (deleteMode)
            {
                OnCancelClicked(null, null);
            }

            if (toolbarItem.Text.Equals("Menu"))
            {
                menuPopup.IsVisible = !menuPopup.IsVisible;
            }
            else
            {
                menuPopup.IsVisible = false;
            }

            if (toolbarItem.Text.Equals("Add"))
            {

                // If the target group is unknown or has been deleted, no item is created. The list
                // is rebuilt instead, so a later tap finds a current group.
                if (defaultItemAddGroup == null || !App.itemGroupDAO.Exists(defaultItemAddGroup.Id))
                {
                    setupUi();
                }
                else
                {
                    // The item is stored with an empty name before its detail page opens. The last
                    // argument tells that page whether all-groups mode is active.
                    Item item = App.itemDAO.Create("", defaultItemAddGroup.Id);
                    await Navigation.PushAsync(new ItemDetailPage(item.Id, true, selectedQuickGroupIndex == 3));
                }
            }
            else if (toolbarItem.Text.Equals("Search"))
            {
                // On Android the search list takes a style from the application resources before
                // the popup is shown.
                if (Device.RuntimePlatform == "Android")
                {
                    searchListView.Style = (Style)Application.Current.Resources["AndroidCustomPickerListViewStyle"];
                }

                searchPopup.IsVisible = true;

                // Focus is requested in a later main-thread pass, after the popup has been made
                // visible.
                Device.BeginInvokeOnMainThread(() => {searchEntry.Focus();});
            }
            else if (toolbarItem.Text.Equals("Jump to Category") && defaultItemAddGroup != null)
            {
                // Waits for the category tree, then opens the picker preselected on the current
                // group. The map lookup throws KeyNotFoundException if the group's Id is not in
                // itemGroupId_pickerIndexMap.
                List<string> categoryTree = await CategoryTreeList();
                customPicker.configure(
                    categoryTree,
                    itemGroupId_pickerIndexMap[defaultItemAddGroup.Id],
                    OnCategoryPicked,
                    OnCancelPickerClicked,
                    OnOkCategoryPickerClicked
                );
                customPicker.PickerKey = "Jump to";
                customPicker.PickerValue = defaultItemAddGroup.Name;
                pickerPopup.IsVisible = true;
            }
        }

        /// <summary>
        /// Turns all four toolbar items on or off together, so taps are blocked while a popup that
        /// disabled them is open.
        /// </summary>
        private void setToolbarEnabled(bool isEnabled)
        {
            jumpToolbarItem.IsEnabled = isEnabled;
            searchToolbarItem.IsEnabled = isEnabled;
            addToolbarItem.IsEnabled = isEnabled;
            menuToolbarItem.IsEnabled = isEnabled;
        }

        private void disableToolbar()
        {
            setToolbarEnabled(false);
        }

        private void OnCategoryEditorClicked(object sender, EventArgs e)
        {
            menuPopup.IsVisible = false;
            Navigation.PushAsync(new CategoryEditorPage());
        }

        private void OnCancelMenu(object sender, EventArgs e)
        {
            menuPopup.IsVisible = false;
        }

        private void onOkNoticeClicked()
        {
            setToolbarEnabled(true);
        }

        private void OnSearchEntryTextChanged(object sender, TextChangedEventArgs e)
        {
            string query = e.NewTextValue;
            populateResultsList(query);
        }

        /// <summary>
        /// Searches only when the query has three or more characters. Null or shorter text gives an
        /// empty collection, which also clears earlier results. Example: "ab" shows nothing and
        /// "abc" runs App.itemDAO.Search.
        /// </summary>
        private void populateResultsList(string query)
        {
            ObservableCollection<ItemModel> itemModels = new ObservableCollection<ItemModel>();

            if (query?.Length > 2)
            {
                List<Item> queryResults = App.itemDAO.Search(query);
                foreach (Item item in queryResults)
                {
                    itemModels.Add(new ItemModel(item));
                }
            }

            searchListView.ItemsSource = itemModels;
        }

        private void OnCancelSearchClicked(object sender, EventArgs e)
        {
            searchPopup.IsVisible = false;
        }

        /// <summary>
        /// Opens the format popup in share mode and disables the toolbar. OnCancelExportClicked
        /// turns it back on.
        /// </summary>
        private void OnShareAsync(object sender, EventArgs eventArgs)
        {
            exportDestinationChoice = SHARE_EXPORT;
            exportLabel.Text = "Share inventory as:";

            menuPopup.IsVisible = false;
            exportPopup.IsVisible = true;

            setToolbarEnabled(false);
        }

        /// <summary>
        /// Opens the same format popup in save mode.
        /// </summary>
        private void OnExportAsync(object sender, EventArgs eventArgs)
        {
            exportDestinationChoice = SAVE_EXPORT;
            exportLabel.Text = "Save inventory as:";

            menuPopup.IsVisible = false;
            exportPopup.IsVisible = true;
        }

        /// <summary>
        /// CSV can be chosen only when the unlimited-purchased preference is set. Otherwise the
        /// purchase popup opens, and the buy button shows StartPage.PriceText when that text is not
        /// empty.
        /// </summary>
        private void OnCSVExportClicked(object sender, EventArgs e)
        {
            if (Preferences.Get("unlimited-purchased", false))
            {
                string currentTheme = "";
                // The dark theme uses the _white icon variants, so the checked icon becomes
                // ic_radio_button_checked_white.png.
                if (App.Instance.osAppTheme == OSAppTheme.Dark)
                {
                    currentTheme = "_white";
                }

                csvButton.Source = "ic_radio_button_checked" + currentTheme + ".png";
                jsonButton.Source = "ic_radio_button_unchecked" + currentTheme + ".png";
                exportFormatChoice = CSV_EXPORT;
            }
            else
            {
                if (StartPage.PriceText.Length > 0)
                {
                    buyButton.Text = "BUY UNLIMITED - " + StartPage.PriceText;
                }
                purchasePopup.IsVisible = true;
            }
        }

        /// <summary>
        /// JSON needs no purchase; the two radio icons are swapped the same way as in
        /// OnCSVExportClicked.
        /// </summary>
        private void OnJSONExportClicked(object sender, EventArgs e)
        {
            string currentTheme = "";
            if (App.Instance.osAppTheme == OSAppTheme.Dark)
            {
                currentTheme = "_white";
            }

            csvButton.Source = "ic_radio_button_unchecked" + currentTheme + ".png";
            jsonButton.Source = "ic_radio_button_checked" + currentTheme + ".png";
            exportFormatChoice = JSON_EXPORT;
        }

        private void OnCancelExportClicked(object sender, EventArgs e)
        {
            exportPopup.IsVisible = false;
            setToolbarEnabled(true);
        }

        /// <summary>
        /// Lets the user pick a text file, copies it into the cache directory under its own file
        /// name, and passes that path to App.startPage.loadDataFromSelectedFile. A null result does
        /// nothing, and any exception is only written to the debug log.
        /// </summary>
        private async void OnImportAsync(object sender, EventArgs eventArgs)
        {
            menuPopup.IsVisible = false;

            FilePickerFileType customFileType = new FilePickerFileType(
                new Dictionary<DevicePlatform, IEnumerable<string>>
                {
                    {DevicePlatform.iOS, new[] {"public.text"}},
                    {DevicePlatform.Android, new[] {"text/*"}}
                }
            );

            PickOptions options = new PickOptions
            {
                PickerTitle = "Select file to import",
                FileTypes = customFileType
            };

            try
            {
                var result = await FilePicker.PickAsync(options);

                if (result != null)
                {
                    Debug.WriteLine("InventoryPage.OnImportAsync result.FileName=" + result.FileName);

                    // File.Create truncates an existing file, so an earlier copy with the same
                    // name in the cache directory is overwritten.
                    string fullPath = Path.Combine(FileSystem.CacheDirectory, result.FileName);

                    Task<Stream> brokenTask = result.OpenReadAsync();
                    using (FileStream outputStream = File.Create(fullPath))
                    {
                        await brokenTask.Result.CopyToAsync(outputStream);
                    }

                    App.startPage.loadDataFromSelectedFile(fullPath);
                }
            }
            catch (Exception ex)
            {
                Debug.WriteLine($"ex={ex}");
            }
        }

        /// <summary>
        /// Shows a progress popup, checks the purchase through StartPage.CheckItemPurchase, and
        /// maps each BillingResult to a notice. On PURCHASED it stores the unlimited-purchased
        /// preference, which OnCSVExportClicked reads, and sends UnlimitedPurchasedMessage to
        /// subscribers.
        /// </summary>
        private async void OnPurchaseClicked(object sender, EventArgs e)
        {
            purchasePopup.IsVisible = false;
            if (DeviceInfo.Platform == DevicePlatform.iOS)
            {
                appStoreLabel.Text = "Communicating with App Store...";
            }
            else
            {
                appStoreLabel.Text = "Communicating with Google Play...";
            }

            appStoreSpinner.IsEnabled = true;
            appStorePopup.IsVisible = true;

            // Without internet access the store is not contacted, and a notice asks the user to
            // enable it.
            if (Connectivity.NetworkAccess == NetworkAccess.Internet)
            {
                BillingResult result = await StartPage.CheckItemPurchase("iw20200528");

                if (result == BillingResult.PURCHASED)
                {
                    Preferences.Set("unlimited-purchased", true);
                    appStoreSpinner.IsEnabled = false;
                    appStorePopup.IsVisible = false;
                    noticePopup.configure("Thanks for purchasing Inventory Wolf Unlimited!", null, null);
                    noticePopup.show();
                    MessagingCenter.Send(new UnlimitedPurchasedMessage(), UnlimitedPurchasedMessage.channel);
                }
                if (result == BillingResult.USER_CANCELED)
                {
                    appStoreSpinner.IsEnabled = false;
                    appStorePopup.IsVisible = false;
                    string message = "Could not purchase Unlimited at this time. Try again later.";
                    if (DeviceInfo.Platform == DevicePlatform.iOS)
                    {
                        message += "\n\nNote: If your purchase was interrupted by a payment method update, or new Terms and Conditions update, try Restoring your purchase.";
                    }
                    noticePopup.configure(message, null, null);
                    noticePopup.show();
                }
                else if (result == BillingResult.ERROR)
                {
                    appStoreSpinner.IsEnabled = false;
                    appStorePopup.IsVisible = false;
                    noticePopup.configure("Could not restore your purchase at this time. Try again later.", null, null);
                    noticePopup.show();
                }
                else if (result == BillingResult.INVALID_PAYMENT_METHOD)
                {
                    appStoreSpinner.IsEnabled = false;
                    appStorePopup.IsVisible = false;
                    noticePopup.configure("Could not purchase Unlimited at this time. There was a problem with your payment method.", null, null);
                    noticePopup.show();
                }
                else if (result == BillingResult.DEFERRED)
                {
                    appStoreSpinner.IsEnabled = false;
                    appStorePopup.IsVisible = false;
                    noticePopup.configure("Once you've completed your pending purchase, return and choose RESTORE PURCHASE to unlock Unlimited.\n\nYou must restore your purchase within 3 days, or it will be cancelled/refunded.", null, null);
                    noticePopup.show();
                }
                else
                {
                    // Any other result closes the progress popup without a notice.
                    appStoreSpinner.IsEnabled = false;
                    appStorePopup.IsVisible = false;
                }
            }
            else
            {
                appStoreSpinner.IsEnabled = false;
                appStorePopup.IsVisible = false;
                noticePopup.configure("Please enable your Internet and try again.", null, null);
                noticePopup.show();
            }
        }

        /// <summary>
        /// Follows the same flow and result handling as OnPurchaseClicked, but passes false as the
        /// second argument to CheckItemPurchase.
        /// </summary>
        private async void OnRestorePurchaseClicked(object sender, EventArgs e)
        {
            purchasePopup.IsVisible = false;
            if (DeviceInfo.Platform == DevicePlatform.iOS)
            {
                appStoreLabel.Text = "Communicating with App Store...";
            }
            else
            {
                appStoreLabel.Text = "Communicating with Google Play...";
            }

            appStoreSpinner.IsEnabled = true;
            appStorePopup.IsVisible = true;

            if (Connectivity.NetworkAccess == NetworkAccess.Internet)
            {
                BillingResult result = await StartPage.CheckItemPurchase("iw20200528", false);

                if (result == BillingResult.PURCHASED)
                {
                    Preferences.Set("unlimited-purchased", true);
                    appStoreSpinner.IsEnabled = false;
                    appStorePopup.IsVisible = false;
                    noticePopup.configure("Thanks for purchasing Inventory Wolf Unlimited!", null, null);
                    noticePopup.show();

                    MessagingCenter.Send(new UnlimitedPurchasedMessage(), UnlimitedPurchasedMessage.channel);
                }
                if (result == BillingResult.USER_CANCELED)
                {
                    appStoreSpinner.IsEnabled = false;
                    appStorePopup.IsVisible = false;
                    string message = "Could not purchase Unlimited at this time. Try again later.";
                    if (DeviceInfo.Platform == DevicePlatform.iOS)
                    {
                        message += "\n\nNote: If your purchase was interrupted by a payment method update, or new Terms and Conditions update, try Restoring your purchase.";
                    }
                    noticePopup.configure(message, null, null);
                    noticePopup.show();
                }
                else if (result == BillingResult.ERROR)
                {
                    appStoreSpinner.IsEnabled = false;
                    appStorePopup.IsVisible = false;
                    noticePopup.configure("Could not restore your purchase at this time. Try again later.", null, null);
                    noticePopup.show();
                }
                else if (result == BillingResult.INVALID_PAYMENT_METHOD)
                {
                    appStoreSpinner.IsEnabled = false;
                    appStorePopup.IsVisible = false;
                    noticePopup.configure("Could not purchase Unlimited at this time. There was a problem with your payment method.", null, null);
                    noticePopup.show();
                }
                else if (result == BillingResult.DEFERRED)
                {
                    appStoreSpinner.IsEnabled = false;
                    appStorePopup.IsVisible = false;
                    noticePopup.configure("Once you've completed your pending purchase, return and choose RESTORE PURCHASE to unlock Unlimited.\n\nYou must restore your purchase within 3 days, or it will be cancelled/refunded.", null, null);
                    noticePopup.show();
                }
                else
                {
                    appStoreSpinner.IsEnabled = false;
                    appStorePopup.IsVisible = false;
                }
            }
            else
            {
                appStoreSpinner.IsEnabled = false;
                appStorePopup.IsVisible = false;
                noticePopup.configure("Please enable your Internet and try again.", null, null);
                noticePopup.show();
            }
        }

        private void OnCancelPurchaseClicked(object sender, EventArgs e)
        {
            purchasePopup.IsVisible = false;
        }

        /// <summary>
        /// Only updates the value shown in the picker; navigation waits for OK.
        /// </summary>
        private void OnCategoryPicked(int selectedPickerIndex)
        {
            customPicker.PickerValue = pickerIndex_itemGroupMap[selectedPickerIndex].Name;
        }

        /// <summary>
        /// Opens the picked category, unless it is the current add target, in which case the popup
        /// simply closes.
        /// </summary>
        private void OnOkCategoryPickerClicked(int selectedPickerIndex)
        {
            pickerPopup.IsVisible = false;
            int itemGroupId = pickerIndex_itemGroupMap[selectedPickerIndex].Id;
            if (itemGroupId != defaultItemAddGroup.Id)
            {
                Navigation.PushAsync(new CategoryPage(itemGroupId));
            }
        }

        private void OnCancelPickerClicked()
        {
            pickerPopup.IsVisible = false;
        }

        /// <summary>
        /// Serializes root groups, caches, custom units and the metric preference into one
        /// Inventory object using Newtonsoft.Json default settings.
        /// </summary>
        private string inventoryJson()
        {
            List<ItemGroup> rootGroups = App.itemGroupDAO.RootGroups(true, true);
            List<Cache> caches = App.cacheDAO.Get();
            List<CustomUnit> customUnits = App.customUnitDAO.Get();
            bool metric = Preferences.Get("metric", false);
            Inventory inventory = new Inventory { rootGroups = rootGroups, caches = caches, customUnits = customUnits, metric = metric };
            string json = JsonConvert.SerializeObject(inventory);

            return json;
        }

        /// <summary>
        /// Writes one CSV row per item, walking caches and then each cache's root groups, under a
        /// header taken from Inventory.CsvRecord. Invariant culture keeps number formatting
        /// independent of the device locale.
        /// </summary>
        private static string inventoryCsv()
        {
            List<Cache> caches = App.cacheDAO.Get();
            StringWriter stringWriter = new StringWriter();
            CsvHelper.CsvWriter csvWriter = new CsvHelper.CsvWriter(stringWriter, System.Globalization.CultureInfo.InvariantCulture, false);

            // write the header
            csvWriter.WriteHeader<Inventory.CsvRecord>();
            csvWriter.NextRecord();

            // write the records
            foreach (Cache cache in caches)
            {
                string cacheName = cache.Name;
                foreach (ItemGroup rootGroup in App.itemGroupDAO.RootGroupsForCacheId(cache.Id))
                {
                    inventoryCsvHelper(cacheName, rootGroup.Name, "", rootGroup, csvWriter);
                }
            }

            // Disposing flushes buffered rows into stringWriter, so it must happen before the text
            // is read.
            csvWriter.Dispose();
            string output = stringWriter.ToString();

            return output;
        }

        /// <summary>
        /// Writes a row for each item in the group, then recurses into child groups with the
        /// subcategory path extended by a comma. Example: for Food &gt; Canned &gt; Beans, items in
        /// Beans get Category Food and SubCategory "Canned,Beans", and items directly in Food get
        /// an empty SubCategory.
        /// </summary>
        private static void inventoryCsvHelper(string cacheName, string rootGroupName, string subCategory, ItemGroup group, CsvHelper.CsvWriter csvWriter)
        {
            // One record object is reused for every item, which works because each row is written
            // before the fields are overwritten.
            Inventory.CsvRecord csvRecord = new Inventory.CsvRecord();
            foreach (Item item in group.Items)
            {
                csvRecord.Cache = cacheName;
                csvRecord.Category = rootGroupName;
                csvRecord.SubCategory = subCategory;
                csvRecord.Item = item.Name;
                csvRecord.OnHand = item.Quantity;
                csvRecord.Desired = item.DesiredQuantity;
                // The Units column takes the entry of ItemsReferenceDAO.unitIndexMap for
                // item.Units, not the raw stored value.
                csvRecord.Units = ItemsReferenceDAO.unitIndexMap[item.Units];
                // An ExpiredDate equal to ItemDetailModel.ZeroDateTime means no expiry and gives
                // an empty cell; other dates are written as four-digit year, month and day joined
                // by dashes.
                csvRecord.Expires = item.ExpiredDate == ItemDetailModel.ZeroDateTime ? "" : item.ExpiredDate.ToString("yyyy-MM-dd");
                csvRecord.Batches = item.Batches;
                csvRecord.Notes = item.Notes;

                csvWriter.WriteRecord(csvRecord);
                csvWriter.NextRecord();
            }

            foreach (ItemGroup subGroup in group.ChildGroups)
            {
                string nextSubCategory = subCategory == "" ? subGroup.Name : subCategory + "," + subGroup.Name;
                inventoryCsvHelper(cacheName, rootGroupName, nextSubCategory, subGroup, csvWriter);
            }
        }

        /// <summary>
        /// The tapped label's StyleId must parse as an integer; it becomes the selected tab index,
        /// and the list is rebuilt.
        /// </summary>
        private void OnQuickLabelClicked(object sender, EventArgs e)
        {
            selectedQuickGroupIndex = Int32.Parse(((Label)sender).StyleId);
            setupUi();
        }

        void OnItemSelected(object sender, SelectedItemChangedEventArgs e)
        {
            // Clearing SelectedItem below raises this event again with null, and this return
            // ignores that second call. Clearing the selection lets the same row be tapped again.
            if (e.SelectedItem == null)
            {
                return;
            }

            ItemModel item = (ItemModel)e.SelectedItem;
            ((ListView)sender).SelectedItem = null; //de-select the row

            // In delete mode a tap only toggles the row's check mark.
            if (deleteMode)
            {
                item.IsChecked = !item.IsChecked;
                return;
            }

            // Group rows open a CategoryPage, and item rows open an ItemDetailPage with both flags
            // false, unlike the Add path.
            if (item.IsGroup)
            {
                Navigation.PushAsync(new CategoryPage(item.Id));
            }
            else
            {
                Navigation.PushAsync(new ItemDetailPage(item.Id, false, false));
            }
        }

        /// <summary>
        /// Stores the preference so later setupUi runs keep wolfyGrid hidden, and hides it right
        /// away.
        /// </summary>
        private void OnHideWolfyClicked(object sender, EventArgs e)
        {
            Preferences.Set("wolfy-hide-inventory", true);
            wolfyGrid.IsVisible = false;
        }
    }
}

/*
 * Fills the start page's summary and expiring-item views from the data stores, and loads whole
 * inventories from JSON or CSV text into those stores. setupUi reads counts and Preferences to set
 * labels, three quick-group progress rows, purchase and offer panels, guidance text and up to nine
 * expiring items, then acts once on any pending startupMessage. An import goes through
 * loadDataFromString, which picks JSON or CSV (CSV through importCSVtoInventoryObject), refuses
 * more than 50 on-hand units while "unlimited-purchased" is unset, and then calls
 * populateDBfromInventoryObject to wipe and refill the stores. The instance fields
 * sentInventoryFilepath and pendingImport carry a refused import over to OnPurchaseClicked, which
 * retries it after a successful purchase.
 */
using System;
using System.Collections.Generic;
using System.Threading.Tasks;
using System.Globalization;
using System.IO;
using System.IO.Compression;
using System.Reflection;

using Xamarin.Forms;
using Xamarin.Essentials;
using CsvHelper;
using CsvHelper.TypeConversion;
using Newtonsoft.Json;
using Amazon;
using Amazon.Runtime;
using Plugin.StoreReview;
using Plugin.InAppBilling;


namespace Inventory
{
    public partial class StartPage : ContentPage
    {
        /// <summary>
        /// Rebuilds every summary widget from the current store contents and Preferences, so it can
        /// be called again after an import or purchase; the expiring grid is cleared and filled
        /// anew each time.
        /// </summary>
        private void setupUi()
        {
            // Kept in a local because the purchase banner check further down compares the same
            // count against its thresholds.
            var itemsOnHand = App.itemDAO.Count(0);
            itemsOnHandLabel.Text = itemsOnHand.ToString();
            desiredItemsLabel.Text = App.itemDAO.Count(1).ToString();

            // One is taken off the stored cache count; CSV imports always store a "None" cache
            // with Id 0 alongside the named caches.
            cachesLabel.Text = (App.cacheDAO.Count() - 1).ToString();

            // QuickIndex values 1 to 3 are the ones importCSVtoInventoryObject hands out, one for
            // each of the three progress rows; counts starts both totals at zero.
            var itemGroup = App.itemGroupDAO.GetQuick(1, true);
            var counts = this.counts(itemGroup, 0, 0);
            string percentString;
            // A group whose items have no desired quantity gives a total of 0, so its row
            // collapses to zero height rather than show a percentage computed against zero.
            if (counts[1] <= 0)
            {
                quick1RowDef.Height = 0;
            } else
            {
                percentString = (counts[1] > 0) ? (100d * counts[0] / counts[1]).ToString() : "0";
                // Cuts the percentage text to at most four characters: 2 of 3 gives 66.666… which
                // shows as "66.6", 1 of 7 gives "14.2", and a complete group gives "100".
                percentString = percentString.Substring(0, percentString.Length > 3 ? 4 : percentString.Length);
                quick1Label.Text = string.Format("{0}% target {1} acquired", percentString, itemGroup.Name);
                quick1Image.Source = ItemModel.completionImage(counts[0], counts[1]);
                quick1RowDef.Height = GridLength.Auto;
            }

            // Same steps as the first row, for quick group 2.
            itemGroup = App.itemGroupDAO.GetQuick(2, true);
            counts = this.counts(itemGroup, 0, 0);
            if (counts[1] <= 0)
            {
                quick2RowDef.Height = 0;
            } else
            {
                percentString = (counts[1] > 0) ? (100d * counts[0] / counts[1]).ToString() : "0";
                percentString = percentString.Substring(0, percentString.Length > 3 ? 4 : percentString.Length);
                quick2Label.Text = string.Format("{0}% target {1} acquired", percentString, itemGroup.Name);
                quick2Image.Source = ItemModel.completionImage(counts[0], counts[1]);
                quick2RowDef.Height = GridLength.Auto;
            }

            // Same steps again, for quick group 3.
            itemGroup = App.itemGroupDAO.GetQuick(3, true);
            counts = this.counts(itemGroup, 0, 0);
            if (counts[1] <= 0)
            {
                quick3RowDef.Height = 0;
            } else
            {
                percentString = (counts[1] > 0) ? (100d * counts[0] / counts[1]).ToString() : "0";
                percentString = percentString.Substring(0, percentString.Length > 3 ? 4 : percentString.Length);
                quick3Label.Text = string.Format("{0}% target {1} acquired", percentString, itemGroup.Name);
                quick3Image.Source = ItemModel.completionImage(counts[0], counts[1]);
                quick3RowDef.Height = GridLength.Auto;
            }

            // The banner is hidden below 10 on-hand items or after the unlimited purchase;
            // otherwise it counts down to the free limit of 50, so 30 on-hand items give "Record
            // 20 more".
            if (itemsOnHand < 10 || Preferences.Get("unlimited-purchased", false))
            {
                purchaseLayout.IsVisible = false;
            } else
            {
                purchaseLabel.Text = string.Format("Record {0} more on-hand items in this free, limited version", 50 - itemsOnHand);
                purchaseLayout.IsVisible = true;
            }

            // The notification and sync offers are only touched once the unlimited purchase is
            // recorded; without it their visibility is left as it already was.
            if (Preferences.Get("unlimited-purchased", false))
            {
                if (!Preferences.Get("hide-notifications-offer", false)) {
                    notificationsLayout.IsVisible = true; 
                } else {
                    notificationsLayout.IsVisible = false;
                }
                if (!Preferences.Get("hide-sync-offer", false)) {
                    syncLayout.IsVisible = true; 
                } else {
                    syncLayout.IsVisible = false;
                }
            }

            // Both branches read the same preference with WOLFY_HIDE_WOLFY as the default, so a
            // missing value, or any state other than the two named ones, hides the panel.
            if (Preferences.Get("wolfy-startpage-state", WOLFY_HIDE_WOLFY) == WOLFY_ONBOARD_COMPLETE) 
            {
                this.summaryWolfyLabel.Text = "Your target inventory is setup. Record the on-hand counts for items you already have, then use the Shopping List report to identify items still needed to complete your supplies.\n\nYou can add and delete items as you see fit.";
                this.summaryWolfyLayout.IsVisible = true;
            }   
            else if (Preferences.Get("wolfy-startpage-state", WOLFY_HIDE_WOLFY) == WOLFY_SKIPPED_ONBOARD) 
            {
                this.summaryWolfyLabel.Text = "Welcome to Inventory Wolf.\n\nYou can record items from either the Inventory tab or the Caches tab.\n\nYou can re-start the questionnaire to get recommended inventories by tapping Redo Suggestions from the upper-right menu.";
                this.summaryWolfyLayout.IsVisible = true;
            }
            else {
                this.summaryWolfyLayout.IsVisible = false;
            }

            // An empty or unset tip hides its layout rather than show a blank label.
            string wolfyTipOfTheWeek = Preferences.Get("wolfy-tip-of-the-week", "");
            if (wolfyTipOfTheWeek.Length > 0) {
                wolfyTipOfTheWeekLabel.Text = wolfyTipOfTheWeek;
                wolfyTipOfTheWeekLayout.IsVisible = true;
            } else {
                wolfyTipOfTheWeekLayout.IsVisible = false;
            }            

            // When nothing is expiring, the scroll view is hidden and the guidance layout takes
            // its place (the else branch below).
            var itemList = App.itemDAO.GetExpiring();
            if (itemList.Count > 0) {
                expiringWolfyLayout.IsVisible = false;
                expiringScrollview.IsVisible = true;
                // Sorted ascending, so the soonest expiry lands in the first row.
                itemList.Sort((Item x, Item y) => { return x.ExpiredDate.CompareTo(y.ExpiredDate); });
                this.expiringGrid.Children.Clear();

                // Row 0 holds only the "Expires" header in column 1; item rows begin at row 1,
                // with names in column 0 and dates in column 1.
                expiringGrid.Children.Add(new Label { Text = "Expires", LineBreakMode = LineBreakMode.NoWrap, HorizontalTextAlignment = TextAlignment.Center,
                    Style = (Style)Application.Current.Resources["ListTitleTextStyle"] }, 1, 0);

                var row = this.expiringGrid.Children;
                int rowCounter = 1;

                foreach (var item in itemList) 
                {
                    Label l = new Label { Text = item.Name, LineBreakMode = LineBreakMode.TailTruncation,
                        Style = (Style)Application.Current.Resources["ListItemTextStyle"] };
                    l.GestureRecognizers.Add(new TapGestureRecognizer
                    {
                        Command = new Command(()=>
                        {
                            // Each loop pass has its own item variable in C#, so each label opens
                            // the detail page for its own row's item.
                            OnExpiringItemTapped( item.Id);
                        })
                    });
                    this.expiringGrid.Children.Add(l, 0, rowCounter);
                   
                    // row is the same Children collection as expiringGrid.Children; the date is
                    // written as yyyy-MM-dd and coloured by ItemModel.expiryColor.
                    row.Add(new Label { Text = item.ExpiredDate.ToString("yyyy-MM-dd"),
                        TextColor = ItemModel.expiryColor(item.ExpiredDate, false),
                                    LineBreakMode = LineBreakMode.NoWrap,
                                    HorizontalTextAlignment = TextAlignment.End,
                                    Style = (Style)Application.Current.Resources["ListItemTextStyle"] }, 1, rowCounter);
                    
                    rowCounter++;
                    // The counter starts at 1 and the loop stops once it passes 9, so at most nine
                    // items are shown; with 12 expiring items rows 1 to 9 are filled and the
                    // remaining three are left out.
                    if (rowCounter > 9)
                        break;
                }

                // MORE shows whenever an item did not fit in the nine rows.
                if (itemList.Count > 9) {
                    // Shown because at least one sorted item was left out of the grid.
                    moreExpiringButton.IsVisible = true;
                } else {
                    moreExpiringButton.IsVisible = false;
                }

                } else {
                    // The else belongs to the itemList.Count check above: with nothing expiring,
                    // the guidance layout replaces the empty scroll view.
                    this.expiringWolfyLayout.IsVisible = true;
                    this.expiringScrollview.IsVisible = false;
                }

            // startupMessage is set to null once handled, so a later setupUi call does not show
            // the same popup again.
            if (startupMessage != null)
            {
                var message1 = startupMessage["message"];
                if (message1 == "import-success")
                {
                    noticePopup.configure("Import complete.", null, null);
                    noticePopup.show();
                }
                else if (message1 == "import-fail-purchase") 
                {
                    // The path and the pendingImport flag are kept so OnPurchaseClicked can run
                    // this import again once the purchase goes through; the menu stays disabled
                    // until enableToolbarItems runs.
                    sentInventoryFilepath = startupMessage["filepath"];
                    pendingImport = true;
                    purchasePopupLabel.Text = "Unable to import inventory.\n\nOn-hand items exceeds maximum for this free, limited version.\n\nBUY or RESTORE to complete the import.";
                    featuresListScrollView.IsVisible = false;
                    purchasePopup.IsVisible = true;
                    menuToolbarItem.IsEnabled = false;
                }
                startupMessage = null;
            }
        }
        /// <summary>
        /// Walks the group tree depth first and returns [onHand, desired]; only items with
        /// DesiredQuantity above 0 add to either total. Example: items (qty 2, desired 4) and (qty
        /// 5, desired 0) plus a child group holding (qty 1, desired 1) give [3, 5], because the
        /// second item is skipped entirely. The two int parameters are starting totals, and every
        /// call here passes 0.
        /// </summary>
        private List<int>counts(ItemGroup itemGroup, int onHandCount, int desiredCount)
        {
            foreach (Item i in itemGroup.Items)
            {
                if (i.DesiredQuantity > 0)
                {
                    onHandCount += i.Quantity;
                    desiredCount += i.DesiredQuantity;
                }
            }
            foreach (ItemGroup ig in itemGroup.ChildGroups)
            {
                // Each child subtree is summed from zero and then added to this group's totals.
                var counts = this.counts(ig, 0, 0);
                onHandCount += counts[0];
                desiredCount += counts[1];
            }
            return (new List<int>() { onHandCount, desiredCount });
        }

        private void OnExpiringItemTapped(int itemId) 
        {
            this.Navigation.PushAsync( new ItemDetailPage(itemId, false, false));
        }

        /// <summary>
        /// The tapped element's StyleId chooses the tab: 0 is Summary, 1 is Expiring, and any other
        /// number is News. Int32.Parse throws if StyleId is not numeric. Each branch bolds one
        /// heading and shows only that tab's underline box and layout.
        /// </summary>
        private void OnQuickLabelClicked(object sender, EventArgs e)
        {
            int i = Int32.Parse(((Element)sender).StyleId);
            if (i == 0)
            {
                summaryLabel.FontAttributes = FontAttributes.Bold;
                summaryBox.IsVisible = true;
                summaryLayout.IsVisible = true;
                expiringLabel.FontAttributes = FontAttributes.None;
                expiringBox.IsVisible = false;
                expiringLayout.IsVisible = false;
                newsLabel.FontAttributes = FontAttributes.None;
                newsBox.IsVisible = false;
                newsTabLayout.IsVisible = false;
            }
            else if (i == 1)
            {
                summaryLabel.FontAttributes = FontAttributes.None;
                summaryBox.IsVisible = false;
                summaryLayout.IsVisible = false;
                expiringLabel.FontAttributes = FontAttributes.Bold;
                expiringBox.IsVisible = true;
                expiringLayout.IsVisible = true;
                newsLabel.FontAttributes = FontAttributes.None;
                newsBox.IsVisible = false;
                newsTabLayout.IsVisible = false;
            }
            else
            {
                summaryLabel.FontAttributes = FontAttributes.None;
                summaryBox.IsVisible = false;
                summaryLayout.IsVisible = false;
                expiringLabel.FontAttributes = FontAttributes.None;
                expiringBox.IsVisible = false;
                expiringLayout.IsVisible = false;
                newsLabel.FontAttributes = FontAttributes.Bold;
                newsBox.IsVisible = true;
                newsTabLayout.IsVisible = true;
                // The news timestamp is stored and newsObject is cleared, so it is written at most
                // once for each news object, and the new-news button is hidden.
                if (newsObject != null)
                {
                    Preferences.Set("news-datetime", newsObject.datetime);
                    newsObject = null;
                }
                newButton.IsVisible = false;
            }
        }

        /// <summary>
        /// The file is not read here; only its path is kept in sentInventoryFilepath, and
        /// importPopup is shown after switching to the first tab so the replacement can be
        /// confirmed.
        /// </summary>
        public void loadDataFromSentFile(string filepath)
        {
            sentInventoryFilepath = filepath;
            App.Instance.mainTabbedPageInstance.setCurrentPage(0, 0);
            importLabel.Text = "Replace your existing inventory with this new one?";
            importPopup.IsVisible = true;
        }

        /// <summary>
        /// Same as loadDataFromSentFile, but the confirmation text names the chosen file.
        /// </summary>
        public void loadDataFromSelectedFile(string filepath)
        {
            sentInventoryFilepath = filepath;
            // Go to inventory tab
            App.Instance.mainTabbedPageInstance.setCurrentPage(0, 0);
            string basename = System.IO.Path.GetFileName(filepath);
            importLabel.Text = "Replace your existing inventory with " + basename + "?";
            importPopup.IsVisible = true;
        }

        /// <summary>
        /// Loads the JSON tree embedded in the assembly as the inventory.
        /// populateDBfromInventoryObject writes the inventory's own "metric" value, so the user's
        /// setting is read before the load and written back afterwards.
        /// </summary>
        public static async System.Threading.Tasks.Task loadStockGroupTree()
        {
            Stream stream = typeof(StartPage).GetTypeInfo().Assembly.GetManifestResourceStream("Inventory.stock-group-tree.json");

            var text = "";
            using (var reader = new System.IO.StreamReader(stream))
            {
                text = reader.ReadToEnd();
            }

            var metricPref = Preferences.Get("metric", false);
            await loadDataFromString(text);
            Preferences.Set("metric", metricPref);
        }

        /// <summary>
        /// Returns (code, message): 0 means parsed and the stores replaced, 1 means over the free
        /// limit with the stores untouched, 2 means the text could not be parsed, with a message
        /// only from the CSV path. The work runs inside Task.Run, and the short delay with
        /// ConfigureAwait(false) makes the lambda yield before parsing starts.
        /// </summary>
        public static async Task<Tuple<int, string>> loadDataFromString(string dataString)
        {
            int result = 0;
            string message = "";
            await Task.Run(async () =>
            {
                await Task.Delay(1).ConfigureAwait(false);
                
                bool success = true;
                Inventory inventory = null;
                // The format is chosen from the first non-blank text: "{" means JSON, a leading
                // "Cache" means CSV, and anything else returns code 2 with an empty message.
                if (dataString.TrimStart().StartsWith("{"))
                {
                    // The error handler marks each error as handled, so Json.NET keeps going
                    // instead of throwing; any error at all still turns the result into code 2.
                    JsonSerializerSettings settings = new JsonSerializerSettings
                    {
                        Error = delegate (object sender, Newtonsoft.Json.Serialization.ErrorEventArgs args)
                        {
                            success = false;
                            args.ErrorContext.Handled = true;
                        }
                    };
                    inventory = JsonConvert.DeserializeObject<Inventory>(dataString, settings);
                    if (!success)
                    {
                        result = 2;
                    }
                }
                else if (dataString.TrimStart().StartsWith("Cache"))
                {
                    var tup = importCSVtoInventoryObject(dataString);
                    inventory = tup.Item1;
                    if (inventory == null) 
                    {
                        result = 2;
                        message = tup.Item2;
                    }
                    else {
                        // CSV text has no metric field, so the inventory takes the current
                        // preference and populateDBfromInventoryObject writes the same value back.
                        inventory.metric = Preferences.Get("metric", false);
                    }
               }
                else
                {
                    result = 2;
                }

                // Free-limit check: every item's Quantity is summed across all groups, and the sum
                // stops once it passes 50. Groups holding 30 and 25 give 55 and code 1; a total of
                // exactly 50 is accepted.
                if (result == 0 && !Preferences.Get("unlimited-purchased", false))
                {
                    //check if we are already in violation
                    int onHandRestore = 0;
                    foreach (var itemGroup in inventory.rootGroups)
                    {
                        onHandRestore += onHandCounterHelper(itemGroup, App.itemGroupDAO);
                        if (onHandRestore > 50) break;
                    }
                    if (onHandRestore > 50)
                    {
                        result =1;
                    }
                }
                if (result == 0)
                {
                    // Runs only for code 0, so a refused or unparsable import leaves the existing
                    // data in place.
                    populateDBfromInventoryObject(inventory);
                }
            });
            return new Tuple<int, string> (result, message);
        }
        /// <summary>
        /// Unlike counts, this adds every item's Quantity whether or not it has a desired quantity;
        /// itemGroupDAO is only handed on to the recursive calls.
        /// </summary>
        private static int onHandCounterHelper(ItemGroup itemGroup, ItemGroupDAO itemGroupDAO)
        {
            int onHandRestore = 0;
            foreach (var item in itemGroup.Items)
            {
                onHandRestore += item.Quantity;
            }
            foreach (var group in itemGroup.ChildGroups)
            {
                onHandRestore += onHandCounterHelper(group, itemGroupDAO);
            }
            return onHandRestore;
        }
        /// <summary>
        /// Replaces the whole stored inventory with the given object. With setPreferences false,
        /// the "metric" preference is left as it was.
        /// </summary>
        public static void populateDBfromInventoryObject(Inventory inventory, bool setPreferences = true)
        {
            // Held until everything is written: readers of the quick groups (ItemGroupDAO.GetQuick)
            // wait instead of meeting the store half replaced.
            lock (App.itemGroupDAO)
            {
                // Items, groups, caches and custom units are all deleted first, so an import
                // replaces the existing inventory rather than merging into it.
                App.itemDAO.Delete();
                App.itemGroupDAO.Delete();
                App.cacheDAO.Delete();
                App.customUnitDAO.Delete();
                foreach (var itemGroup in inventory.rootGroups)
                {
                    // Each root group is written together with its whole subtree.
                    populateDBHelper(itemGroup, App.itemGroupDAO);
                }
                foreach (var cache in inventory.caches)
                {
                    App.cacheDAO.Save(cache, false);
                }
                // Sent only after every cache is saved, so listeners that reload caches see the
                // new set.
                MessagingCenter.Send(new CachesChangeMessage(), "CachesChangeMessage");
                // A null customUnits list, which a JSON inventory may leave unset, is skipped.
                if (inventory.customUnits != null) 
                {
                    foreach (var customUnit in inventory.customUnits)
                    {
                        App.customUnitDAO.Save(customUnit, true);    // Set the override setting for import
                    }
                }
                if (setPreferences)
                {
                    Preferences.Set("metric", inventory.metric);
                }
                // Sent last, after the metric preference, so listeners see the finished store and
                // settings.
                MessagingCenter.Send(new InventoryImportedMessage(), "InventoryImportedMessage");
            }
        }

        /// <summary>
        /// Pre-order walk: a group is saved before its own items and before its child groups.
        /// </summary>
        private static void populateDBHelper(ItemGroup itemGroup, ItemGroupDAO itemGroupDAO)
        {
            itemGroupDAO.Save(itemGroup);
            foreach (var item in itemGroup.Items)
            {
                App.itemDAO.Save(item);
            }
            foreach (var group in itemGroup.ChildGroups)
            {
                populateDBHelper(group, itemGroupDAO);
            }
        }

        /// <summary>
        /// Builds an Inventory from CSV rows and returns (inventory, "") on success, or (null,
        /// message) when any row fails. Ids are handed out as follows: caches from 1, with the
        /// "None" cache at 0; groups from 1, with root and sub-categories sharing one counter;
        /// items from 0; custom units from 100. Rows are read one at a time and passed to the local
        /// ingest function, which builds caches, the category tree and items as it goes.
        /// </summary>
        public static Tuple<Inventory, string> importCSVtoInventoryObject(string dataString)
        {
            string message = "";
            Inventory inventory = new Inventory();

            StringReader stringReader = new StringReader(dataString);

            using (var csvHelper = new CsvReader(stringReader, CultureInfo.InvariantCulture, false))
            {
                try
                {
                    inventory.rootGroups = new List<ItemGroup>();
                    inventory.caches = new List<Cache>();
                    // Pre-load the "None" cache
                    var noneCache = new Cache(0) { Name = "None", Order = 0 };
                    inventory.caches.Add(noneCache);
                    inventory.customUnits = new List<CustomUnit>();

                    Dictionary<string, Cache> cacheMap = new Dictionary<string, Cache>();
                    cacheMap.Add("None", noneCache);
                    int cacheIndex = 1;         // index 0 is noneCache
                    int cacheOrder = 1;         // this allows control to move up and down
                    int categoryIndex = 1;      // increments for each created category
                    int quickIndex = 1;         // sets the Quick index (for the Summary tab) to the first categories
                    // Only root categories are keyed here by name; sub-categories are found by
                    // searching each parent's ChildGroups.
                    Dictionary<string, ItemGroup> rootCategoryMap = new Dictionary<string, ItemGroup>();

                    int itemId = 0;
                    int customUnitIndex = 100;
                    Dictionary<string, CustomUnit> customUnitMap = new Dictionary<string, CustomUnit>();

                    bool parseSuccess = true;
                    List<string> parseMessages = new List<string>();
                    void ingest(Inventory.CsvRecord record) {
                        // Cache names are trimmed and then matched exactly, case included, so "
                        // Garage " reuses "Garage" but "garage" creates a new cache. A blank cache
                        // name goes to "None".
                        string cacheName = record.Cache.Trim();
                        if (cacheName.Length == 0) {
                            cacheName = "None";
                        }

                        int cacheId;
                        if (!cacheMap.ContainsKey(cacheName)) 
                        {
                            var cache = new Cache(cacheIndex) { Name = cacheName, Order = cacheOrder };
                            cacheIndex++;
                            cacheOrder++;
                            inventory.caches.Add(cache);
                            cacheMap.Add(cacheName, cache);
                            cacheId = cache.Id;
                        } else 
                        {
                            cacheId = cacheMap[cacheName].Id;
                        }

                        // A blank category goes under "Uncategorized", which is created like any
                        // other root category the first time it is needed.
                        string categoryName = record.Category.Trim();
                        if (categoryName.Length == 0) {
                            categoryName = "Uncategorized";
                        }
                        ItemGroup currentItemGroup = null;
                        if (!rootCategoryMap.ContainsKey(categoryName)) {
                            ItemGroup rootCategory = new ItemGroup(categoryIndex) { Name = categoryName };
                            categoryIndex++;
                            // Only the first three distinct root categories in file order get
                            // QuickIndex 1 to 3; any later ones get none.
                            if (quickIndex < 4) {
                                rootCategory.QuickIndex = quickIndex;
                                quickIndex++;
                            }
                            //order root categories by Id - can adjust in Settings...Categories using Reorder Categories button
                            rootCategory.Order = rootCategory.Id;

                            inventory.rootGroups.Add(rootCategory);
                            rootCategoryMap.Add(categoryName, rootCategory);
                            currentItemGroup = rootCategory;
                        } else {
                            currentItemGroup = rootCategoryMap[categoryName];
                        }

                        // Comma-separated names form a downward path under the row's category:
                        // "Food,Canned" under "Pantry" gives Pantry > Food > Canned. Each level is
                        // matched by exact name among the parent's children and created only when
                        // missing. Parts are not trimmed after the split, so "Food, Canned" makes
                        // a child named " Canned".
                        string subCategoryName = record.SubCategory.Trim();
                        if (subCategoryName.Length > 0) {
                            // Handle multiple subcategories separated by commas as a descending hierarchy
                            ItemGroup parentItemGroup = rootCategoryMap[categoryName];
                            string[] subCategoryNames = subCategoryName.Split(',');
                            foreach (var currentSubCategoryName in subCategoryNames )
                            {
                                ItemGroup childItemGroup = null;
                                foreach (ItemGroup group in parentItemGroup.ChildGroups)
                                {
                                    if (group.Name == currentSubCategoryName)
                                    {
                                        childItemGroup = group;
                                        break;
                                    }
                                }
                                if (childItemGroup == null)
                                {
                                    childItemGroup = new ItemGroup(categoryIndex) { Name = currentSubCategoryName };
                                    categoryIndex++;
                                    childItemGroup.ParentId = parentItemGroup.Id;
                                    //order subcategories by Id - can adjust in Reorder Categories page.
                                    childItemGroup.Order = childItemGroup.Id;
                                    parentItemGroup.ChildGroups.Add(childItemGroup);

                                }
                                currentItemGroup = childItemGroup;  // parentItemGroup to be updated on subsequent iteration
                                parentItemGroup = childItemGroup;
                            }
                        }

                        // Note that there is no evidence of parent categories in an inventory file.
                        // It is implied by the Category,Sub-Category heading followed by list of rows.
                        Item item = new Item(itemId, currentItemGroup.Id);
                        // Set after the item is created, so the first row's item gets Id 0.
                        itemId++;
                        item.CacheId = cacheId;
                        item.Name = record.Item.Trim();
                        // Non-integer OnHand or Desired text surfaces through the
                        // TypeConverterException handler below, which adds an integer hint for
                        // those two columns.
                        item.Quantity = record.OnHand;
                        item.DesiredQuantity = record.Desired;

                        item.Notes = record.Notes.Trim();

                        // A stock unit name maps to its stock index. Any other text becomes one
                        // custom unit per distinct string: "bales" first gets 100, then "crates"
                        // gets 101, and a later "bales" reuses 100.
                        string unitsString = record.Units.Trim();
                        if (unitsString.Length > 0 )
                        {
                            int unitIndex;
                            if (ItemsReferenceDAO.stockUnitStringMap.TryGetValue(unitsString, out unitIndex)) 
                            {
                                item.Units = unitIndex;
                            } 
                            else 
                            {
                                CustomUnit customUnit;
                                if (!(customUnitMap.TryGetValue(unitsString, out customUnit))) {
                                    customUnit = new CustomUnit
                                    {
                                        Id = customUnitIndex,
                                        Name = unitsString
                                    };
                                    customUnitIndex++;
                                    customUnitMap[unitsString] = customUnit;
                                    inventory.customUnits.Add(customUnit);
                                }
                                item.Units = customUnit.Id;
                            }
                        }

                        // Expires is parsed with the invariant culture. A failure marks the whole
                        // import failed and records each distinct bad value only once.
                        if (record.Expires.Trim().Length > 0) {
                            DateTime expiryDate;
                            if (DateTime.TryParse(record.Expires, CultureInfo.InvariantCulture, DateTimeStyles.None, out expiryDate)) {
                                item.ExpiredDate = expiryDate;
                            } else {
                                parseSuccess = false;
                                string dateMessage = "Bad date format: " + record.Expires;
                                if (!parseMessages.Contains(dateMessage)) {
                                    parseMessages.Add(dateMessage);
                                    if (parseMessages.Count > 2) {
                                        // This return leaves ingest for the current row only, so
                                        // the row's item is not added; later rows are still read,
                                        // and the import is already marked failed.
                                        return;
                                    }
                                } 
                            }   
                        }

                        // Batches holds entries separated by ";", each split on ":" into exactly
                        // three parts; only the first two are read, as quantity and an optional
                        // expiry. With entries of quantity 2 and 3, only the first carrying a
                        // date, Quantity becomes 5 and ExpiredDate becomes that date. These dates
                        // use DateTime.TryParse with the current culture, unlike Expires.
                        item.Batches = record.Batches;
                        if (!String.IsNullOrEmpty(item.Batches)) {
                            int sum = 0;
                            DateTime soonest = ItemDetailModel.ZeroDateTime;
                            string[] batchStrings = item.Batches.Split(';');
                            foreach (var batch in batchStrings) {
                                string message1 = "";
                                string message2 = "";
                                var parts = batch.Split(':');
                                if (parts.Length != 3) {
                                    parseSuccess = false;
                                    message1 = "Bad Batches format: " + batch;
                                } else {
                                    if (int.TryParse(parts[0], out int quantity)) {
                                        sum += quantity;
                                    } else {
                                        parseSuccess = false;
                                        message1 = "Bad batches quantity: " + batch;
                                    }
                                    if (!String.IsNullOrEmpty(parts[1])) {
                                        if (DateTime.TryParse(parts[1], out DateTime expiredDate)) {
                                            // ZeroDateTime marks "no date yet", so the first dated
                                            // batch is taken and any later, earlier date replaces
                                            // it.
                                            if (soonest == ItemDetailModel.ZeroDateTime) {
                                                soonest = expiredDate;
                                            } else if(expiredDate < soonest) { 
                                                soonest = expiredDate;
                                            } 
                                        } else {
                                            parseSuccess = false;
                                            message2 = "Bad batches expiry date: " + batch;
                                        }
                                       
                                    }
                                }
                                // Batch errors go into the same list of distinct messages as date
                                // errors; adding one while the list already holds more than two
                                // ends this row early.
                                if (!String.IsNullOrEmpty(message1)) { 
                                    if (!parseMessages.Contains(message1)) {
                                        parseMessages.Add(message1);
                                        if (parseMessages.Count > 2) {
                                            return;
                                        }
                                    } 
                                }
                                if (!String.IsNullOrEmpty(message2)) {
                                    if (!parseMessages.Contains(message2)) {
                                        parseMessages.Add(message2);
                                        if (parseMessages.Count > 2) {
                                            return;
                                        }
                                    }
                                }
                            }
                            
                            // Batch totals replace the row's OnHand and Expires values only while
                            // no error has been seen; with no dated batch, ExpiredDate becomes
                            // ZeroDateTime.
                            if (parseSuccess) {
                                item.Quantity = sum;
                                item.ExpiredDate = soonest;
                            }
                        }

                        currentItemGroup.Items.Add(item);
                    }

                    // GetRecords is read lazily, so header, field and type errors are raised
                    // inside this loop and caught by the handlers below.
                    var reader = csvHelper.GetRecords<Inventory.CsvRecord>();
                    foreach (var record in reader) 
                    {
                        ingest(record);
                    }

                    // Pads the inventory to three quick root categories: a file with one category
                    // gets empty "Category 2" and "Category 3", and a file with only a header gets
                    // "Category 1" to "Category 3".
                    if (parseSuccess) {
                        // Make sure there are three QuickItems
                        while (quickIndex < 4) {
                            ItemGroup rootCategory = new ItemGroup(categoryIndex) { Name = "Category " + quickIndex };
                            categoryIndex++;
                            //order root categories by Id - can adjust in Reorder Categories page.
                            rootCategory.Order = rootCategory.Id;
                            //but must be QuickItem
                            rootCategory.QuickIndex = quickIndex;
                            quickIndex++;
                            inventory.rootGroups.Add(rootCategory);
                        }
                    } else {
                        // Any error discards the whole inventory; the distinct messages are joined
                        // one per line and the trailing newline is trimmed.
                        inventory = null;

                        foreach (string part in parseMessages) {
                            message += part + "\n";
                        }
                        message = message.TrimEnd(); 
                    }

                } catch (TypeConverterException e)  // Note this is derived from CsvHelperExcpetion
                {
                    // Every handler sets inventory to null, so callers learn of the failure
                    // through Item1 and show Item2 as the reason.
                    Debug.WriteLine("StartPage.importCSV: Exception=" + e);
                    // The member name is the CsvRecord property that failed to convert, and e.Text
                    // is the raw cell text.
                    string columnName = e.MemberMapData.Member.Name;
                    message = "Bad value type for column " + columnName + ": " + e.Text;
                    if (columnName == "OnHand" || columnName == "Desired" ) {
                        message += "\nNote: OnHand and Desired must be integers";
                    }
                    inventory = null;
                   
                }
                catch (BadDataException e)    // Catch malformed rows (Note this is derived from CsvHelperExpcetion)
                {
                    Debug.WriteLine("StartPage.importCSV: Exception=" + e);
                    message = "Malformed data in cell.";
                    inventory = null;
                }
                catch (CsvHelper.MissingFieldException e)
                {
                    Debug.WriteLine("StartPage.importCSV: Exception=" + e);
                    message = "One or more rows are missing a column.";
                    inventory = null;
                } catch (HeaderValidationException e) 
                {
                    Debug.WriteLine("StartPage.importCSV: Exception=" + e);
                    message = "Bad headers. Are you trying to import an old format?";
                    inventory = null;
                }
                catch (Exception e)
                {
                    // Any other exception gives failure with an empty message, so
                    // loadDataFromString reports code 2 with nothing after "Error=".
                    Debug.WriteLine("StartPage.importCSV: Exception=" + e);
                    message = "";
                    inventory = null;
                }
            }
            stringReader.Dispose();
            return new Tuple<Inventory, string>(inventory, message);
        }

        /// <summary>
        /// Undoes the menu disable applied when the purchase popup was opened for a refused import.
        /// </summary>
        private void enableToolbarItems() 
        {
            menuToolbarItem.IsEnabled = true;
        }
        /// <summary>
        /// Buys the unlimited product through in-app billing. After Purchased it sets the
        /// preference, closes the popup, asks for a store review, retries any pending import and
        /// acknowledges the purchase. Every failure path puts a reason in the popup and re-enables
        /// the menu. The finally block disconnects from billing after any outcome inside the try,
        /// including the early return on a failed connection.
        /// </summary>
        private async void OnPurchaseClicked(object sender, EventArgs e)
        {
            if (!CrossInAppBilling.IsSupported)
            {
                // This return comes before the try block, so no connect or disconnect happens.
                purchasePopupLabel.Text = "Purchase unavailable due to internal error.";
                enableToolbarItems();
                return;
            }
            var billing = CrossInAppBilling.Current;
            Device.BeginInvokeOnMainThread(() => {
                purchasePopupLabel.Text = "Completing transaction with store...";
                featuresListScrollView.IsVisible = false;
            });
            try
            {
                var connected = await billing.ConnectAsync();
                if (!connected)
                {
                    Device.BeginInvokeOnMainThread(() => {
                        purchasePopupLabel.Text = "Purchase unavailable due to connection error.";
                        enableToolbarItems();
                    });
                    Debug.WriteLine("DEBUG: " + "Connection error");
                    return;
                }
            
                // A null result is shown as a store error. A non-null result in any state other
                // than Purchased leaves the "Completing transaction" text in place and reaches the
                // finally block.
                var purchase = await billing.PurchaseAsync(UNLIMITED_PRODUCT_ID, ItemType.InAppPurchase);

                //possibility that a null came through.
                if (purchase == null)
                {
                    Device.BeginInvokeOnMainThread(() => {
                        purchasePopupLabel.Text = "Purchase unavailable due to store error.";
                        enableToolbarItems();
                    });
                    //did not purchase
                    Debug.WriteLine("DEBUG: " + "Purchase ihn, null");
                }
                else if (purchase.State == PurchaseState.Purchased)
                {
                    // This preference lifts the 50-unit check in loadDataFromString and hides the
                    // purchase banner in setupUi; "metric" is also set to false here.
                    Preferences.Set("unlimited-purchased", true);
                    Preferences.Set("metric", false);
                    Device.BeginInvokeOnMainThread(() =>
                    {
                        purchasePopup.IsVisible = false;
                        enableToolbarItems();
                    });
                    CrossStoreReview.Current.RequestReview();  // iOS Only. Android handled in a wrapper class.

                    // iOS will send notice of PurchaseState.Restored again in onAppearing callback.
                    // Android does not (or does not always?) so avoid forced reloading of Inventory page. 
                    if (pendingImport)
                    {
                        // Rereads the file saved by the refused import and runs the full import
                        // again; the switch maps its result codes 0, 1 and 2 to popups, and the
                        // menu is re-enabled afterwards.
                        var ret = await loadDataFromString(App.Instance.readSentInventoryFile(sentInventoryFilepath));

                        Device.BeginInvokeOnMainThread(() => {
                            switch (ret.Item1) {
                            case 0: // success
                                noticePopup.configure("Import complete.", null, null);
                                noticePopup.show();
                                    break;
                            case 1: // failed overquota
                                // Should not get this failure since all purchases become unlimited purchase.
                                purchasePopupLabel.Text = "Unable to import inventory.\n\nWhich operating system is the device using?";
                                featuresListScrollView.IsVisible = false;
                                purchasePopup.IsVisible = true;
                                menuToolbarItem.IsEnabled = false;
                                break;
                            case 2: // failed how?
                                    var message1 = String.Format("Unable to import inventory.\n\nError={0}", ret.Item2);
                                    noticePopup.configure(message1, null, null);
                                noticePopup.show();
                                break;
                            }
                            enableToolbarItems();
                        });
                    }

                    // Runs for every Purchased result, after any pending import has been
                    // attempted.
                    await billing.AcknowledgePurchaseAsync(purchase.PurchaseToken);
                    Debug.WriteLine("DEBUG: " + "Purchase ok");

                }

            }
            catch (Exception ex)
            {
                // Any exception from connect, purchase, import or acknowledge ends here with a
                // generic message; the finally block still disconnects.
                Device.BeginInvokeOnMainThread(() => {
                    purchasePopupLabel.Text = "Purchase unavailable due to exception.";
                    enableToolbarItems();
                });
                //Something has gone wrong
                Debug.WriteLine("Unable to purchase, other exception: " + ex);
            }
            finally
            {
                // Runs after the success, null, failed-connection and exception paths alike.
                await billing.DisconnectAsync();
            }
        }
    }
}

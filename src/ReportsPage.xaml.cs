/*
 * Shows one of two inventory reports in a list: items still needed, or items that have an
 * expiration date. Either report can be grouped under category breadcrumb headers. Inventory and
 * cache change messages only mark the data stale, so the report reruns the next time the page
 * appears; an import message reruns it at once on the main thread. Each run shows a busy popup,
 * builds a fresh collection of row models on a background task, hides the popup through the main
 * thread, and then binds the collection to the list. Tapping a row opens either a category page or
 * an item detail page.
 */
using System.Collections.Generic;
using System.Linq;
using Inventory;
using Xamarin.Forms;
using System.Threading.Tasks;
using System.Collections.ObjectModel;
using Xamarin.Essentials;

namespace Inventory
{
    public partial class ReportsPage : ContentPage
    {
        /// <summary>
        /// Report indices. The tab labels' StyleId strings are parsed and matched against these
        /// values.
        /// </summary>
        public const int SHOPPING_LIST_REPORT = 0;
        public const int EXPIRING_ITEMS_REPORT = 1;
    
        /// <summary>
        /// Replaced by a new collection on every run and only then bound to the list, so rows are
        /// never added to a collection that is already bound.
        /// </summary>
        ObservableCollection<ItemModel> itemModels;

        /// <summary>
        /// Starts at 0, so the shopping list is the report shown on first appearance. It is
        /// remembered so that toggles, imports and reappearing rerun the same report.
        /// </summary>
        int selectedReport;
        /// <summary>
        /// Starts true from the constructor, so the first OnAppearing runs the report.
        /// </summary>
        bool dataDirty;
        bool groupResultsChecked;
        public ReportsPage()
        {
            InitializeComponent();

            // Change messages only flag the data; the rerun waits until OnAppearing.
            MessagingCenter.Subscribe<InventoryChangeMessage>(this, "InventoryChangeMessage", message => {
                dataDirty = true;
            });

            MessagingCenter.Subscribe<CachesChangeMessage>(this, "CachesChangeMessage", message => {
                dataDirty = true;
            });

            MessagingCenter.Subscribe<InventoryImportedMessage>(this, "InventoryImportedMessage", (message) => {
                // runSelectedReport touches UI controls before its background step, so the import
                // handler marshals it to the main thread.
                MainThread.BeginInvokeOnMainThread(() => {
                    runSelectedReport(selectedReport);
                    dataDirty = false;
                });
            });

            dataDirty = true;
        }

        protected override void OnAppearing()
        {
            base.OnAppearing();

            // Reruns only when a change happened since the last run, so returning to the page
            // without changes keeps the current list.
            if (dataDirty)
            {
                runSelectedReport(selectedReport);
                dataDirty = false;
            }
        }

        private void OnQuickLabelClicked(object sender, System.EventArgs e)
        {
            Element element = (Element)sender;
            // StyleId must hold an integer string, otherwise int.Parse throws. Values other than 0
            // or 1 fall through the switch and change nothing.
            int index = int.Parse(element.StyleId);
            switch (index)
            {
                case SHOPPING_LIST_REPORT:
                    {
                        // The bold label and the visible box under it mark the active tab; the
                        // other tab is reset.
                        shoppingLabel.FontAttributes = FontAttributes.Bold;
                        shoppingBox.IsVisible = true;

                        expiringLabel.FontAttributes = FontAttributes.None;
                        expiringBox.IsVisible = false;

                        runSelectedReport(SHOPPING_LIST_REPORT);
                    }
                    break;
                case EXPIRING_ITEMS_REPORT:
                    {
                        shoppingLabel.FontAttributes = FontAttributes.None;
                        shoppingBox.IsVisible = false;

                        expiringLabel.FontAttributes = FontAttributes.Bold;
                        expiringBox.IsVisible = true;
                        runSelectedReport(EXPIRING_ITEMS_REPORT);
                    }
                    break;
            }
        }

        void OnGroupToggled(object sender, System.EventArgs eventArgs)
        {
            // Flips the grouping flag, swaps the checkbox image to match, and rebuilds the current
            // report with the new layout.
            groupResultsChecked = !groupResultsChecked;
            groupButton.Source = groupResultsChecked ? "ic_check_box_checked_white.png" : "ic_check_box_unchecked_white.png";
       
            runSelectedReport(selectedReport);
        }

        public void runSelectedReport(int selectedIndex)
        {
            // The index is stored before the switch, so an unknown index is still remembered but
            // runs no report.
            selectedReport = selectedIndex;
            switch (selectedIndex)
            {
                case SHOPPING_LIST_REPORT:
                    {
                        runStillNeededItems();
                        break;
                    }
                case EXPIRING_ITEMS_REPORT:
                    {
                        runExpiringItems();
                        break;
                    }
            }
        }

        /// <summary>
        /// This method is async void, so runSelectedReport returns to its caller before the list is
        /// rebound.
        /// </summary>
        async void runStillNeededItems()
        {
            calculatingPopup.IsVisible = true;
            calculatingSpinner.IsEnabled = true;
            // Yields once so the popup can render before the query starts.
            await Task.Delay(1);
        
            await Task.Run(async () =>
            {
                // ConfigureAwait(false) keeps the rest of the lambda on the thread pool, which is
                // why the UI updates below go through BeginInvokeOnMainThread.
                await Task.Delay(1).ConfigureAwait(false);

                List<Item> stillNeededItems;
                stillNeededItems = App.itemDAO.GetStillNeeded();
            
                itemModels = new ObservableCollection<ItemModel>();

                if (groupResultsChecked)
                {
                    Dictionary<string, List<Item>> dictGroupedItems = groupResults(stillNeededItems);

                    foreach(KeyValuePair<string, List<Item>> group in dictGroupedItems)
                    {
                        // The header takes the GroupId of the bucket's first item and uses the
                        // breadcrumb as its name.
                        ItemGroup itmgrp = new ItemGroup(group.Value.First().GroupId );
                        itmgrp.Name = group.Key; 
                        itmgrp.totalItemCount = -1;
                        itemModels.Add(new ItemModel(itmgrp));  
                        // Within a group, items are sorted by name. The group order comes from the
                        // dictionary returned by groupResults.
                        foreach (Item item in group.Value.OrderBy(i => i.Name))
                        {
                            itemModels.Add(new ShoppingItemModel(item));
                        }
                    }
                   
                }
                else
                {                    
                    foreach (Item item in stillNeededItems.OrderBy(i => i.Name))
                    {
                        itemModels.Add(new ShoppingItemModel(item));
                    }                    
                }
                         
                MainThread.BeginInvokeOnMainThread(() =>
                {

                    // An empty result shows the explanatory grid in place of the list; otherwise
                    // the grid is hidden.
                    if (stillNeededItems.Count == 0)
                    {
                        wolfyGrid.IsVisible = true;
                        wolfyLabel.Text = "Items with Desired counts greater than their On-hand counts will get listed here.";
                    }
                    else
                    {
                        wolfyGrid.IsVisible = false;
                    }

                    calculatingPopup.IsVisible = false;
                    calculatingSpinner.IsEnabled = false;
                });

                
            });
            // Runs after the background task finishes, back on the awaiting context, so the list
            // is bound to a fully built collection.
            listView.ItemsSource = itemModels;
        }

        async void runExpiringItems()
        {
            calculatingPopup.IsVisible = true;
            calculatingSpinner.IsEnabled = true;
            await Task.Delay(1);


            await Task.Run(async () =>
            {
                await Task.Delay(1).ConfigureAwait(false);

                List<Item> expiringItems;
                expiringItems = App.itemDAO.GetExpiring();
                // Sorts ascending by ExpiredDate, so the soonest dates come first. Grouped rows
                // keep this order because each bucket is filled in list order, unlike the shopping
                // report, which sorts by name.
                expiringItems.Sort((x, y) => x.ExpiredDate.CompareTo(y.ExpiredDate));
                itemModels = new ObservableCollection<ItemModel>();


                if (groupResultsChecked)
                {
                    Dictionary<string, List<Item>> dictGroupedItems = groupResults(expiringItems);

                    foreach (KeyValuePair<string, List<Item>> group in dictGroupedItems)
                    {
                        ItemGroup itmgrp = new ItemGroup(group.Value.First().GroupId);
                        itmgrp.Name = group.Key;
                        itmgrp.totalItemCount = -1;
                        itemModels.Add(new ItemModel(itmgrp));
                        foreach (Item item in group.Value)
                        {
                            // Expiring rows use the plain ItemModel, while shopping rows use
                            // ShoppingItemModel.
                            itemModels.Add(new ItemModel(item));
                        }
                    }
                }
                else
                {
                    foreach (Item item in expiringItems)
                    {
                        itemModels.Add(new ItemModel(item));
                    }
                }

                MainThread.BeginInvokeOnMainThread(() =>
                {

                    if (expiringItems.Count == 0)
                    {
                        wolfyGrid.IsVisible = true;
                        wolfyLabel.Text = "None of your items have an expiration date.\n\nAdd an expiration date to items such as foods and medical supplies, and they'll get listed here.";
                    }
                    else
                    {
                        wolfyGrid.IsVisible = false;
                    }

                    calculatingPopup.IsVisible = false;
                    calculatingSpinner.IsEnabled = false;
                });

            });
            listView.ItemsSource = itemModels;

        }

        /// <summary>
        /// Buckets items by GroupId and looks up each group's breadcrumb only once per distinct id.
        /// It then rekeys the buckets by breadcrumb, walking the ids in ascending order. For
        /// example, items in groups 7, 3, 7 give buckets 7:[a,c] and 3:[b], need two breadcrumb
        /// lookups, and are rekeyed as group 3 first, then group 7.
        /// </summary>
        Dictionary<string, List<Item>> groupResults (List<Item> items)
        {
            Dictionary<int, List<Item>> dictGroupedItems = new Dictionary<int, List<Item>>();
            Dictionary<int, string> dictGroupedCategoriesBreadcrumbs = new Dictionary<int, string>();
            foreach (Item item in items)
            {
                if (dictGroupedItems.ContainsKey(item.GroupId) == false)
                {
                    string breadcrumb = CategoryPage.CategoryBreadcrumbString(App.itemGroupDAO.Get(item.GroupId), App.itemGroupDAO);
                    dictGroupedCategoriesBreadcrumbs[item.GroupId] = breadcrumb;
                    dictGroupedItems[item.GroupId] = new List<Item>();
                }
                // Items are appended in input order, so each bucket keeps the sort applied by the
                // caller.
                dictGroupedItems[item.GroupId].Add(item);
            }
         
            Dictionary<string, List<Item>> dictGroupedBreadcrumbs = new Dictionary<string, List<Item>>();
            foreach(KeyValuePair<int, List<Item>> pair in dictGroupedItems.OrderBy(i => i.Key).ToList() )
            {
                dictGroupedBreadcrumbs[dictGroupedCategoriesBreadcrumbs[pair.Key]] = dictGroupedItems[pair.Key];
            }

            return dictGroupedBreadcrumbs;
        }

        private void OnItemSelected(object sender, SelectedItemChangedEventArgs e)
        {
            if (e.SelectedItem == null)
            {
                return; //ItemSelected gets called when DataSource is set to null.  Don't treat as selection.
            }

            ItemModel selectedItemModel = (ItemModel)e.SelectedItem;
            var view = (ListView)sender;
            // Clearing the selection lets the same row be tapped again. It also re-enters this
            // handler with a null item, which the guard above ignores.
            view.SelectedItem = null;

            // Group header rows open the category page with their id; item rows open the item
            // detail page.
            if (selectedItemModel.IsGroup)
            {
                
                Navigation.PushAsync(new CategoryPage(selectedItemModel.Id));
            }
            else
            {
                Navigation.PushAsync(new ItemDetailPage(selectedItemModel.Id));
            }
        }

    }//end class
}//end namespace

using System;
using System.Collections.Generic;
using System.Linq;
using Xamarin.Forms;
using System.Collections.ObjectModel;
using Xamarin.Forms.Xaml;

namespace Inventory
{
    public partial class CacheCategoryPage : ContentPage
    {
        /// <summary>
        /// Each rebuild replaces this collection and binds the new one to the list, so row edits
        /// only need to touch the current instance.
        /// </summary>
        private ObservableCollection<ItemModel> itemModels;
        private ItemModel itemModel;
        /// <summary>
        /// Set by messages from other pages and consumed in OnAppearing, so the list is rebuilt at
        /// most once per appearance, however many changes arrive.
        /// </summary>
        private bool dataDirty;
        private bool deleteMode;
        private int cacheId;
        private ItemGroup defaultItemAddGroup;

        public CacheCategoryPage(ItemModel itemModel)
        {
            InitializeComponent();

            this.itemModel = itemModel;
            itemModels = new ObservableCollection<ItemModel>();

            // setup UI
            this.Title = itemModel.Name;

            // catch cache changes from item page
            MessagingCenter.Subscribe<CachesChangeMessage>(this, "CachesChangeMessage", (message) =>
            {
                dataDirty = true;
            });

            // catch inventory changes from other pages
            MessagingCenter.Subscribe<InventoryChangeMessage>(this, "InventoryChangeMessage", (message) =>
            {
                dataDirty = true;
            });

            // Starts dirty so the first appearance builds the list.
            dataDirty = true;
        }

        protected override void OnAppearing()
        {
            base.OnAppearing();

            if (dataDirty)
            {
                // check if cache is valid
                // cache may have been deleted
                int cacheId = (int)this.itemModel.ViewParams["cacheId"];
                // If the cache is gone, leave the page and keep dataDirty set, so the list is
                // never built for a missing cache.
                if (!App.cacheDAO.Exists(cacheId))
                {
                    Navigation.PopAsync();
                    return;
                }

                setupUi();
                dataDirty = false;
            }
        }

        private void setupUi()
        {
            itemModels = new ObservableCollection<ItemModel>();

            // get cache Id
            cacheId = (int)itemModel.ViewParams["cacheId"];
            if (!App.cacheDAO.Exists(cacheId))
            {
                Navigation.PopAsync();
                return;
            }

            // prepare dictionary
            Dictionary<string, object> viewParams = new Dictionary<string, object>();
            viewParams["cacheId"] = cacheId;

            // get cache group or group
            defaultItemAddGroup = null;
            String cacheName = App.cacheDAO.Get(cacheId).Name;
            // A cache view lists root groups, their items and their child groups. A group view
            // lists its items, its child groups with their items, and their children. In both, the
            // deepest listed groups are flagged as subgroups (true).
            if (itemModel.IsCache)
            {
                // update path bar
                pathLabel.Text = " " + cacheName;

                // get root groups
                IEnumerable<ItemGroup> rootGroups = App.itemGroupDAO.RootGroupsForCacheId(cacheId);
                // The first root group in enumeration order becomes the target for new items.
                foreach (ItemGroup rootGroup in rootGroups)
                {
                    // set first root group as default item group
                    if (defaultItemAddGroup == null)
                        defaultItemAddGroup = rootGroup;

                    // add root group
                    itemModels.Add(new ItemModel(rootGroup, false, viewParams));

                    // add root group items
                    foreach (Item item in rootGroup.Items.OrderBy(i => i.Name))
                        itemModels.Add(new ItemModel(item));

                    // add root group subgroups
                    foreach (ItemGroup subGroup in rootGroup.ChildGroups)
                        itemModels.Add(new ItemModel(subGroup, true, viewParams));
                }

                // safetynet for earlier null case
                if (defaultItemAddGroup == null)
                    defaultItemAddGroup = App.itemGroupDAO.RootGroups(false, true).First();
            }
            else
            {
                // get groupDisplay
                ItemGroup group = App.itemGroupDAO.Get(itemModel.Id, false);
                if (group == null)
                {
                    Navigation.PopAsync();
                    return;
                }
                defaultItemAddGroup = group;

                // update path bar
                pathLabel.Text = " " + cacheName + " > " + CategoryPage.CategoryBreadcrumbString(group, App.itemGroupDAO);

                // add group (with cache quantity totals), items and subgroups
                group = App.itemGroupDAO.GetForCacheId(group.Id, cacheId);

                // add group items
                foreach (Item item in group.Items.OrderBy(i => i.Name))
                    itemModels.Add(new ItemModel(item));

                // add group subgroups
                foreach (ItemGroup subGroup in group.ChildGroups)
                {
                    // add subgroup
                    itemModels.Add(new ItemModel(subGroup, false, viewParams));

                    // add subgroup items
                    foreach (Item item in subGroup.Items.OrderBy(i => i.Name))
                        itemModels.Add(new ItemModel(item));

                    // add subgroup subgroups
                    foreach (ItemGroup subsubGroup in subGroup.ChildGroups)
                        itemModels.Add(new ItemModel(subsubGroup, true, viewParams));
                }
            }

            // update list view
            listView.ItemsSource = itemModels;
        }

        // on tap item
        private void OnItemSelected(object sender, SelectedItemChangedEventArgs e)
        {
            // Clearing the selection below raises this event again with null.
            if (e.SelectedItem == null)
                return;

            ItemModel itemModel = (ItemModel)e.SelectedItem;

            // clear selected item
            ((ListView)sender).SelectedItem = null;

            // if in delete mode highlight item
            if (deleteMode)
            {
                itemModel.IsChecked = !itemModel.IsChecked;
            }

            // if group, push group category page
            else if (itemModel.IsGroup)
            {
                // push group
                Navigation.PushAsync(new CacheCategoryPage(itemModel));
            }

            // if item, push item detail page
            else
            {
                Navigation.PushAsync(new ItemDetailPage(itemModel.Id, false, false));
            }
        }

        /// <summary>
        /// Both toolbar items share this handler and are told apart by Text, so renaming "Add" or
        /// "Delete" in the XAML breaks dispatch.
        /// </summary>
        private void OnClickAsync(object sender, EventArgs eventArgs)
        {
            ToolbarItem item = (ToolbarItem)sender;

            // add
            if (item.Text.Equals("Add"))
            {
                // cancel delete first
                if (deleteMode)
                    OnCancelClicked(null, null);

                // check for permission to add
                if (!App.itemGroupDAO.Exists(defaultItemAddGroup.Id) || !App.cacheDAO.Exists(cacheId))
                {
                    // user probably isn't logged in or only has read perms
                    // or the group or cache was deleted
                    Navigation.PopAsync();
                    return;
                }

                // create item
                // use root in cache default group
                Item newItem = App.itemDAO.Create("", defaultItemAddGroup.Id, cacheId);

                // push
                Navigation.PushAsync(new ItemDetailPage(newItem.Id, true, itemModel.IsCache));
            }
            // delete enter delete mode
            else if (item.Text.Equals("Delete"))
            {
                if (deleteMode == false)
                {
                    // set tool bar item state
                    deleteLayout.IsVisible = true;

                    // reveal delete checkbox and cancel swipe mode
                    foreach (ItemModel itemModel in itemModels)
                    {
                        itemModel.IsCheckable = true;
                        // Clears checks left over from an earlier cancelled session.
                        itemModel.IsChecked = false;
                    }

                    deleteMode = true;
                }

                // cancel delete mode
                else
                {
                    OnCancelClicked(null, null);
                }
            }
        }

        private void setToolbarEnabled(bool isEnabled)
        {
            addToolbarItem.IsEnabled = isEnabled;
            deleteToolbarItem.IsEnabled = isEnabled;
        }

        private void OnCancelClicked(object sender, EventArgs e)
        {
            // set toolbar and buttom layout state
            deleteLayout.IsVisible = false;

            // hide delete checkbox
            foreach (ItemModel itemModel in itemModels)
            {
                itemModel.IsCheckable = false;
                itemModel.IsChecked = false;
            }

            deleteMode = false;
        }

        private void OnDeleteClicked(object sender, EventArgs e)
        {
            // reveal control
            deletePopup.IsVisible = true;
            // Blocks Add and Delete while the confirmation is shown, so the mode cannot change
            // under it.
            setToolbarEnabled(false); // disable toolbar
        }

        public void OnSwipeDelete(object sender, EventArgs e)
        {
            ItemModel itemModel = (ItemModel)((MenuItem)sender).CommandParameter;
            // Swipe skips the popup and reuses the batch path with this row checked.
            itemModel.IsChecked = true;

            OnYesDeleteClicked(null, null);
        }

        private void OnYesDeleteClicked(object sender, EventArgs e)
        {
            int cacheId = (int)this.itemModel.ViewParams["cacheId"];

            // do the actual delete if checked
            // if delete group revert to current group
            List<ItemModel> delItemModels = new List<ItemModel>();
            bool deleteGroup = false;
            foreach (ItemModel itemModel in itemModels)
            {
                if (itemModel.IsChecked)
                {
                    // check group or item
                    if (!itemModel.IsItem)
                    {
                        // check if sub group or not - tree view differs
                        if (!itemModel.IsSubGroup)
                            deleteGroup = true;

                        App.itemGroupDAO.Delete(itemModel.Id, cacheId, false);
                    }
                    else
                    {
                        App.itemDAO.Delete(itemModel);
                    }

                    // remove from list
                    delItemModels.Add(itemModel);
                }
                else
                {
                    // Unchecked rows only lose their checkbox.
                    itemModel.IsCheckable = false;
                }
            }

            // rebuild list if sub group deleted
            // else revert ui - fast operation
            if (deleteGroup)
                setupUi();
            else
            {
                // Only checked rows with nothing listed beneath them get here, so removing just
                // those rows keeps the list correct.
                foreach (ItemModel delItemModel in delItemModels)
                    itemModels.Remove(delItemModel);
            }

            // set toolbar and buttom layout state
            deleteLayout.IsVisible = false;

            // leave delete mode
            deleteMode = false;

            // hide popup
            deletePopup.IsVisible = false;
            setToolbarEnabled(true); // re-enable toolbar
        }

        private void OnCancelDeleteClicked(object sender, EventArgs e)
        {
            // hide popup
            deletePopup.IsVisible = false;
            setToolbarEnabled(true); // reenable toolbar
        }
    }
}

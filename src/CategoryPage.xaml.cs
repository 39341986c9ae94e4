/*
 * A Xamarin.Forms page lists one item group's contents: its items sorted by name, then each child
 * group followed by that group's sorted items and its own child groups, which are shown as
 * subgroups. Inventory and cache change messages only set a dirty flag. The list is rebuilt on the
 * next OnAppearing, or the page is popped if the group no longer exists. The Add toolbar item
 * creates a blank item and opens its detail page. The Delete toolbar item toggles a checkbox mode
 * whose confirmation deletes checked entries from the data store and the list, and swiping a row
 * runs the same deletion path.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using Xamarin.Forms;
using Xamarin.Forms.Xaml;

namespace Inventory
{
    [XamlCompilation(XamlCompilationOptions.Compile)]
    public partial class CategoryPage : ContentPage
    {
        private ObservableCollection<ItemModel> itemModels;
        private int itemGroupId;
        private bool dataDirty = false;
        private bool deleteMode;

        /// <summary>
        /// Builds the path by walking parent links until ParentId is 0 and prepending each
        /// ancestor's name; for example, "Bolts" whose parent is root group "Hardware" starts as "
        /// Bolts" and becomes " Hardware &gt; Bolts".
        /// </summary>
        public static string CategoryBreadcrumbString(ItemGroup itemGroup, ItemGroupDAO itemGroupDAO)
        {
            string myString = " " + itemGroup.Name;
            ItemGroup currentGroup = itemGroup;
            while (currentGroup.ParentId != 0)
            {
                currentGroup = itemGroupDAO.Get(currentGroup.ParentId);
                myString = " " + currentGroup.Name + " >" + myString;
            }
            return myString;
        }
        public CategoryPage(int itemGroupId)
        {
            InitializeComponent();

            this.itemGroupId = itemGroupId;

            itemModels = new ObservableCollection<ItemModel>();

            ItemGroup fromList = App.itemGroupDAO.Get(itemGroupId);
            if (fromList != null)
            {
                Title = fromList.Name;
            }

            // The handlers only mark the data stale, so the rebuild waits until the page is shown
            // again instead of running while the page is hidden.
            MessagingCenter.Subscribe<InventoryChangeMessage>(this, "InventoryChangeMessage", (message) => {
                dataDirty = true;
            });

            MessagingCenter.Subscribe<CachesChangeMessage>(this, "CachesChangeMessage", (message) => {
                dataDirty = true;
            });

            dataDirty = true; // this will trigger setup on OnAppearing
        }

        protected override void OnAppearing()
        {
            base.OnAppearing();
            if (dataDirty)
            {
                // The group may have been deleted elsewhere; returning here keeps setupUi from
                // loading it, and dataDirty stays true.
                if (!App.itemGroupDAO.Exists(itemGroupId))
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
            // Both Items and ChildGroups of this result are read below, two levels deep.
            ItemGroup fromList = App.itemGroupDAO.Get(itemGroupId, true);

            pathLabel.Text = CategoryBreadcrumbString(fromList, App.itemGroupDAO);

            // A fresh collection replaces the old one, so any checkbox state left from delete mode
            // is dropped; ItemsSource is reassigned at the end.
            itemModels = new ObservableCollection<ItemModel>();
            foreach (var item in fromList.Items.OrderBy(i => i.Name))
            {
                itemModels.Add(new ItemModel(item));
            }

            // Child groups keep their stored order while items are sorted by name; grandchild
            // groups are added with the subgroup flag set and are not expanded further.
            foreach (var subGroup in fromList.ChildGroups)
            {
                itemModels.Add(new ItemModel(subGroup));
                foreach (var item in subGroup.Items.OrderBy(i => i.Name))
                {
                    itemModels.Add(new ItemModel(item));
                }
                foreach (var subSubGroup in subGroup.ChildGroups)
                {
                    itemModels.Add(new ItemModel(subSubGroup, true, null));
                }
            }

            listView.ItemsSource = itemModels;
        }

        private void OnClickAsync(System.Object sender, EventArgs eventArgs)
        {
            ToolbarItem it = (ToolbarItem)sender;
            // Dispatches on the toolbar item's Text, so the labels must be exactly "Add" and
            // "Delete".
            if (it.Text.Equals("Add"))
            {
                if (deleteMode)
                {
                    // Leaves delete mode first so the list does not still show checkboxes on
                    // return.
                    OnCancelClicked(null, null);
                }

                if (!App.itemGroupDAO.Exists(itemGroupId))
                {
                    Navigation.PopAsync();
                }
                else
                {
                    // The item is stored with an empty name before the detail page opens, and
                    // newItem marks it as just created.
                    Item created = App.itemDAO.Create("", itemGroupId);
                    Navigation.PushAsync(new ItemDetailPage(created.Id, newItem:true));
                }
            }
            else if (it.Text.Equals("Delete"))
            {
                // The toolbar item toggles: the first press shows all rows checkable and
                // unchecked, and the second press cancels exactly like the Cancel button.
                if (!deleteMode)
                {
                    deleteLayout.IsVisible = true;
                    foreach(ItemModel im in itemModels)
                    {
                        im.IsCheckable = true;
                        im.IsChecked = false;
                    }
                    deleteMode = true;
                }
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

        // Event handler for item selection on the list
        private void OnItemSelected(object sender, SelectedItemChangedEventArgs e)
        {
            if (e.SelectedItem == null)
                return;

            ItemModel item = (ItemModel)e.SelectedItem;

            ((ListView)sender).SelectedItem = null;

            // In delete mode a tap toggles the check instead of navigating; clearing SelectedItem
            // above lets the same row be tapped again.
            if (deleteMode)
            {
                item.IsChecked = !item.IsChecked;
                return;
            }

            if (item.IsGroup)
            {
                Navigation.PushAsync(new CategoryPage(item.Id));
            }
            else 
            {
                Navigation.PushAsync(new ItemDetailPage(item.Id));
            }
        }

        // Event handler for the Cancel button. Sets all the selected items to not selected,
        // and cancels deleteMode
        private void OnCancelClicked(object sender, EventArgs e)
        {
            deleteLayout.IsVisible = false;
            foreach (ItemModel im in itemModels)
            {
                im.IsCheckable = false;
                im.IsChecked = false;
            }
            deleteMode = false;
        }

        // Event handler for the Delete buttons. Displays confirmation (Yes/Cancel), and
        // disables main toolbar
        private void OnDeleteClicked(object sender, EventArgs e)
        {
            // The toolbar is disabled so Add and Delete cannot change the mode while the
            // confirmation is open.
            deletePopup.IsVisible = true;

            setToolbarEnabled(false);

        }

        // Event handler for swipe of item - deletes item
        public void OnSwipeDelete(object sender, EventArgs e)
        {
            ((ItemModel)((MenuItem)sender).CommandParameter).IsChecked = true;
            // Skips the confirmation and deletes every checked row, so rows checked earlier in
            // delete mode are deleted along with the swiped one.
            OnYesDeleteClicked(null, null);
        }

        // Event handler for the Delete Yes button. Cycles through all of the ItemModels and
        // deletes any checked.
        // Note ItemModel for ItemGroups only deletes the group - need to recreate the page if
        // a group gets deleted.
        private void OnYesDeleteClicked(object sender, EventArgs e)
        {
            List<ItemModel> modelsToBeRemoved = new List<ItemModel>();
            Boolean removedGroups = false;

            foreach (ItemModel im in itemModels)
            {
                if (im.IsChecked)
                {
                    // Items are deleted through the model itself, and groups by Id.
                    if (im.IsItem)
                    {
                        App.itemDAO.Delete(im);

                    }
                    else
                    {
                        // Only a direct child group sets removedGroups, because its items are
                        // listed on this page and would otherwise remain as rows; a subgroup has
                        // only its own row, which the removal below handles.
                        if (!im.IsSubGroup)
                        {
                            removedGroups = true;
                        }
                        App.itemGroupDAO.Delete(im.Id, -1, false);
                    }
                    // Rows are collected here and removed after the loop, because changing
                    // itemModels during the foreach would throw an InvalidOperationException.
                    modelsToBeRemoved.Add(im);
                }
                else
                {
                    im.IsCheckable = false;
                }
            }
            // A removed child group triggers a full rebuild from the store; otherwise only the
            // deleted rows are taken out.
            if (removedGroups)
            {
                setupUi();
            }
            else
            {
                foreach(ItemModel im in modelsToBeRemoved)
                {
                    itemModels.Remove(im);
                }
            }

            // Resets all delete state so the page returns to normal browsing.
            deleteLayout.IsVisible = false;
            deleteMode = false;
            deletePopup.IsVisible = false;

            setToolbarEnabled(true);
        }

        // Event handler for the Delete Cancel button.
        private void OnCancelDeleteClicked(object sender, EventArgs e)
        {
            // Hides only the confirmation, so delete mode and the checked rows remain for the user
            // to adjust.
            deletePopup.IsVisible = false;

            setToolbarEnabled(true);
        }
    }
}

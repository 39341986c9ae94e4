/*
 * Lists the caches returned by App.cacheDAO and lets the user open, add or delete them. The static
 * maps are built once by the static constructor. They are rebuilt whenever a CachesChangeMessage
 * arrives, which also marks the page dirty so that OnAppearing rebuilds the list the next time the
 * page is shown. Toolbar clicks drive two modes: an add popup, and a delete mode in which tapping
 * a row toggles its check mark instead of opening it. The toolbar is disabled while a popup is
 * open and re-enabled when the popup closes.
 */
using Xamarin.Essentials;
using Xamarin.Forms;
using System;
using System.Collections.Generic;
using System.ComponentModel;

using System.Collections.ObjectModel;

using System.Linq;

namespace Inventory
{
    public partial class CachesPage : ContentPage
    {
        /// <summary>
        /// Set by the constructor and by CachesChangeMessage, so the list is rebuilt only on the
        /// next appearance rather than on every one.
        /// </summary>
        bool dataDirty = false;
        /// <summary>
        /// While true, selecting a row toggles its check box instead of navigating, and the delete
        /// layout is visible.
        /// </summary>
        bool deleteMode = false;

        /// <summary>
        /// buildLists replaces all four collections together. A picker index is the position in the
        /// order App.cacheDAO.Get() returns, so caches with Ids 5, 2 and 9 get indexes 0, 1 and 2,
        /// and cacheId_pickerIndexMap[9] is 2.
        /// </summary>
        public static Dictionary<int, string> cacheId_NameMap;
        public static Dictionary<int, Cache> pickerIndex_CacheMap;
        public static Dictionary<int, int> cacheId_pickerIndexMap;
        public static List<string> cachesList;

        ObservableCollection<ItemModel> itemModels { get; set; }

        CacheModel subjectCache;

        public static void buildLists()
        {
            cacheId_NameMap = new Dictionary<int, string>();
            pickerIndex_CacheMap = new Dictionary<int, Cache>();
            cacheId_pickerIndexMap = new Dictionary<int, int>();
            cachesList = new List<string>();

            // Unlike setupUi, this keeps a cache with Id 0, so the picker indexes cover the full
            // list.
            var l = App.cacheDAO.Get();
            int idx = 0;
            foreach (Cache c in l)
            {
                // A duplicate Id would overwrite its name and index entries but still add a second
                // picker entry and list name.
                cacheId_NameMap[c.Id] = c.Name;
                pickerIndex_CacheMap[idx] = c;
                cacheId_pickerIndexMap[c.Id] = idx;
                ++idx;
                cachesList.Add(c.Name);
            }
        }

        static CachesPage()
        {
            buildLists();
        }

        public CachesPage()
        {
            InitializeComponent();

            // Only the lists are rebuilt here; dataDirty postpones the UI rebuild until
            // OnAppearing.
            MessagingCenter.Subscribe<CachesChangeMessage>
                (this, "CachesChangeMessage", (message) =>
                {
                    buildLists();
                    dataDirty = true;
                });

            MessagingCenter.Subscribe<InventoryImportedMessage>
                (this, "InventoryImportedMessage", (message) =>
                {
                    // An import rebuilds the UI right away, queued on the main thread because
                    // controls must be touched there, and then clears the dirty flag.
                    MainThread.BeginInvokeOnMainThread(() =>
                    {
                        setupUi();
                        dataDirty = false;
                    });
                });

            // Makes the first OnAppearing fill the list.
            dataDirty = true;
        }

        protected override void OnAppearing()
        {
            base.OnAppearing();
            if (dataDirty)
            {
                setupUi();
                dataDirty = false;
            }
        }

        void setupUi()
        {
            // A fresh collection replaces the old one, so per-row check state is not carried over.
            itemModels = new ObservableCollection<ItemModel>();

            foreach (Cache c in App.cacheDAO.Get())
            {
                // A cache with Id 0 is not shown as a row.
                if (c.Id != 0)
                {
                    ItemGroup g = new ItemGroup();
                    g.Name = c.Name;
                    g.Id = c.Id;
                    Dictionary<string, Object> viewParams = new Dictionary<string, Object>()
                    {
                        { "cacheId", c.Id }
                    };
                    // The "cacheId" entry is what OnYesDeleteClicked reads back to delete the
                    // right cache.
                    ItemModel im = new ItemModel(g, false, viewParams);
                    im.IsCache = true;
                    itemModels.Add(im);
                }
            }

            // AsEnumerable returns the same collection object, so later Add and Remove calls on
            // itemModels still reach the ListView.
            listView.ItemsSource = itemModels.AsEnumerable();

            wolfyGrid.IsVisible = !Preferences.Get("wolfy-hide-caches", false);
        }

        void OnItemSelected(object sender, SelectedItemChangedEventArgs e)
        {
            // Clearing SelectedItem below raises this event again with null, and this return stops
            // that second pass.
            if (e.SelectedItem == null)
            {
                return;
            }

            var item = (ItemModel)e.SelectedItem;
            ((ListView)sender).SelectedItem = null;

            if (deleteMode)
            {
                ((ItemModel)e.SelectedItem).IsChecked = !((ItemModel)e.SelectedItem).IsChecked;
            }
            else
            {
                Navigation.PushAsync(new CacheCategoryPage(item));
            }
        }

        void OnClickAsync(object sender, EventArgs eventArgs)
        {
            ToolbarItem item = (ToolbarItem)sender;

            // The handler dispatches on the toolbar text, so these strings must match the item
            // labels exactly.
            if (item.Text.Equals("Add"))
            {
                if (deleteMode)
                {
                    OnCancelClicked(null, null);
                }

                subjectCache = new CacheModel
                {
                    Name = "New cache"
                };

                nameEntry.Text = subjectCache.Name;
                addPopup.IsVisible = true;

                // Focus and cursor placement are queued so they run after the popup becomes
                // visible.
                Device.BeginInvokeOnMainThread(() =>
                {
                    nameEntry.Focus();
                    nameEntry.CursorPosition = nameEntry.Text.Length;
                });

                // Keeps the user from entering delete mode or navigating away while the popup is
                // open; both add handlers turn the toolbar back on.
                setToolbarEnabled(false);
            }
            else if (item.Text.Equals("Delete"))
            {
                addPopup.IsVisible = false;

                if (!deleteMode)
                {
                    deleteLayout.IsVisible = true;

                    foreach (ItemModel im in itemModels)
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
            else if (item.Text.Equals("Cache Editor"))
            {
                if (deleteMode)
                {
                    OnCancelClicked(null, null);
                }

                Navigation.PushAsync(new CacheEditorPage());
            }
        }

        void setToolbarEnabled(bool isEnabled)
        {
            addToolbarItem.IsEnabled = isEnabled;
            deleteToolbarItem.IsEnabled = isEnabled;
            cacheEditorToolbarItem.IsEnabled = isEnabled;
        }

        void OnOkAddClicked(object sender, EventArgs e)
        {
            // An empty or whitespace-only name adds nothing, but the popup still closes.
            String name = nameEntry.Text.Trim();
            if (name.Length > 0)
            {
                Cache c = App.cacheDAO.Create(name, -1);
                ItemGroup g = new ItemGroup();
                g.Name = c.Name;
                Dictionary<string, Object> viewParams = new Dictionary<string, Object>()
                {
                    { "cacheId", c.Id }
                };
                ItemModel im = new ItemModel(g, false, viewParams);
                im.IsCache = true;
                itemModels.Add(im);
            }

            addPopup.IsVisible = false;
            setToolbarEnabled(true);
        }

        void OnCancelAddClicked(object sender, EventArgs e)
        {
            addPopup.IsVisible = false;
            setToolbarEnabled(true);
        }

        /// <summary>
        /// Leaves delete mode without deleting anything; other handlers call it with null
        /// arguments.
        /// </summary>
        void OnCancelClicked(object sender, EventArgs e)
        {
            deleteLayout.IsVisible = false;

            foreach (ItemModel im in itemModels)
            {
                im.IsCheckable = false;
                im.IsChecked = false;
            }

            deleteMode = false;

        }

        /// <summary>
        /// Only shows the confirmation; the deletion itself happens in OnYesDeleteClicked.
        /// </summary>
        void OnDeleteClicked(object sender, EventArgs e)
        {
            deletePopup.IsVisible = true;
            setToolbarEnabled(false);
        }

        public void OnSwipeDelete(object sender, EventArgs e)
        {
            ((ItemModel)((MenuItem)sender).CommandParameter).IsChecked = true;
            // A swipe checks only this row and deletes without asking, though any rows already
            // checked in delete mode are deleted too.
            OnYesDeleteClicked(null, null);
        }

        void OnYesDeleteClicked(object sender, EventArgs e)
        {
            // Rows are gathered first and removed afterwards, because removing from itemModels
            // while enumerating it would throw.
            var cachesToRemove = new List<ItemModel>();
            foreach (ItemModel im in itemModels)
            {
                if (im.IsChecked)
                {
                    App.cacheDAO.Delete((int)im.ViewParams["cacheId"], true);
                    cachesToRemove.Add(im);
                }
                else
                {
                    im.IsCheckable = false;
                }
            }

            foreach (ItemModel im in cachesToRemove)
            {
                itemModels.Remove(im);
            }

            deleteLayout.IsVisible = false;
            deleteMode = false;
            deletePopup.IsVisible = false;
            setToolbarEnabled(true);
        }

        void OnCancelDeleteClicked(object sender, EventArgs e)
        {
            deletePopup.IsVisible = false;
            setToolbarEnabled(true);
        }

        void OnHideWolfyClicked(object sender, EventArgs e)
        {
            // The choice is stored in Preferences, so setupUi keeps the grid hidden in later
            // sessions.
            Preferences.Set("wolfy-hide-caches", true);
            wolfyGrid.IsVisible = false;
        }
    }

}

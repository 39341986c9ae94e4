/*
 * Lists the stored caches, except the first record the data store returns, and lets the user add,
 * rename, delete and reorder them. setupUi rebuilds two parallel lists: cacheList holds the
 * records and caches holds the models bound to listView. It runs at construction, after each move
 * or delete, and on appearing once a change message has set dataDirty. Add and edit share one
 * popup, and subjectCache carries the model being edited from opening the popup to the OK or
 * delete handler.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Diagnostics;
using System.Threading.Tasks;
using Xamarin.Forms;
using Xamarin.Forms.Xaml;

namespace Inventory
{
    public partial class CacheEditorPage : ContentPage
    {
        private ObservableCollection<CacheModel> caches;

        private CacheModel subjectCache = null;
        private List<Cache> cacheList;
        private bool dataDirty = false;

        public CacheEditorPage ()
		{
            InitializeComponent();

			MessagingCenter.Subscribe<CachesChangeMessage>(this, "CachesChangeMessage", (message) =>
			{
				Debug.WriteLine("CacheEditorPage received CachesChangeMessage");
				// Only sets the flag; the page reloads the next time it appears.
				dataDirty = true;
			});

			setupUi();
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

		private void setupUi()
		{
			caches = new ObservableCollection<CacheModel>();
			cacheList = App.cacheDAO.Get();
			// The first record is dropped, so it is never shown or moved; Get must return at least
			// one record or RemoveAt throws.
			cacheList.RemoveAt(0);
			foreach (Cache cache in cacheList)
			{
				caches.Add(new CacheModel(cache));
			}
			listView.ItemsSource = caches;
		}

		private async void OnClickAsync(object sender, EventArgs eventArgs)
		{
			// The toolbar item is identified by its text, and only "Add" is handled.
			if (((ToolbarItem)sender).Text.Equals("Add"))
			{
				subjectCache = new CacheModel { Name = "New cache" };
				editLabel.Text = "Add New Cache";
				nameEntry.Text = subjectCache.Name;
				okAddButton.IsVisible = true;
				okRenameButton.IsVisible = false;
				deleteButton.IsVisible = false;

				// Give it a chance to update the UI.
				await Task.Delay(10);

				editPopup.IsVisible = true;
				// Focus and the cursor position are posted to the main thread after the popup
				// shows, so the cursor lands after "New cache".
				Device.BeginInvokeOnMainThread(() =>
				{
					nameEntry.Focus();
					nameEntry.CursorPosition = nameEntry.Text.Length;
				});

				addToolbarItem.IsEnabled = false;
			}
		}

		private async void OnItemSelected(object sender, SelectedItemChangedEventArgs e)
		{
			Debug.WriteLine("CacheEditorPage.OnItemSelected: " + e.SelectedItem);
			if (e.SelectedItem == null)
				return;
			subjectCache = (CacheModel)e.SelectedItem;
			((ListView)sender).SelectedItem = null;

			editLabel.Text = "Edit Cache";
			nameEntry.Text = subjectCache.Name;
			okAddButton.IsVisible = false;
			okRenameButton.IsVisible = true;
			deleteButton.IsVisible = true;

			// Give it a chance to update the UI.
			await Task.Delay(10);

			editPopup.IsVisible = true;

			addToolbarItem.IsEnabled = false;
		}

		private void OnMoveUpClicked(object sender, EventArgs e)
		{
			// ClassId carries the cache id as text, and Int32.Parse throws if it is not numeric.
			string id = ((ImageButton)sender).ClassId;
			Cache c = App.cacheDAO.Get(Int32.Parse(id));
			// Swaps Order with the previous row, e.g. orders 2 and 3 become 3 and 2, then saves
			// both and reloads; the top row is left unchanged.
			if (c != null && !c.ValueEquals(cacheList[0]))
			{
				// c is a fresh object from the store, so the row is matched by value rather than
				// by reference.
				int ix = cacheList.FindIndex(x => x.ValueEquals(c));
				Cache c2 = cacheList[ix - 1];
				int tempOrder = c2.Order;
				c2.Order = c.Order;
				c.Order = tempOrder;
				App.cacheDAO.Save(c2, true);
				App.cacheDAO.Save(c, true);
			}
			setupUi();
		}

		private void OnMoveDownClicked(object sender, EventArgs e)
		{
			string id = ((ImageButton)sender).ClassId;
			Cache c = App.cacheDAO.Get(Int32.Parse(id));
			// Mirror of the move-up handler: swaps Order with the next row, and the bottom row is
			// left unchanged.
			if (c != null && !c.ValueEquals(cacheList[cacheList.Count - 1]))
			{
				int ix = cacheList.FindIndex(x => x.ValueEquals(c));
				Cache c2 = cacheList[ix + 1];
				int tempOrder = c2.Order;
				c2.Order = c.Order;
				c.Order = tempOrder;
				App.cacheDAO.Save(c2, true);
				App.cacheDAO.Save(c, true);
			}
			setupUi();
		}

		private void OnOkAddClicked(object sender, EventArgs e)
		{
			string name = nameEntry.Text.Trim();
			// A blank or whitespace name just closes the popup.
			if (name.Length > 0)
			{
				Cache cache = App.cacheDAO.Create(name, -1);
				subjectCache.Name = name;
				subjectCache.Id = cache.Id;
				subjectCache.Order = cache.Order;
				// Both lists are appended directly instead of being reloaded, which keeps them in
				// step.
				caches.Add(subjectCache);
				cacheList.Add(cache);
			}

			editPopup.IsVisible = false;
			addToolbarItem.IsEnabled = true;
		}

		private void OnOkRenameClicked(object sender, EventArgs e)
		{
			string name = nameEntry.Text.Trim();
			if (name.Length > 0 && subjectCache.Name != name)
			{
				Cache cache = App.cacheDAO.Get(subjectCache.Id);
				if (cache != null)
				{
					cache.Name = name;
					App.cacheDAO.Save(cache, true);
					// The move arrows find the row in cacheList by its values, so it takes the new name.
					cacheList[cacheList.FindIndex(x => x.Id == cache.Id)] = cache;
					subjectCache.Name = name;
				}
			}

			editPopup.IsVisible = false;
			addToolbarItem.IsEnabled = true;
		}

		private void OnDeleteClicked(object sender, EventArgs e)
		{
			deletePopupLabel.Text = "Delete " + subjectCache.Name + "\n\nAre you sure?";
			deletePopup.IsVisible = true;
		}

		private void OnYesDeleteClicked(object sender, EventArgs e)
		{
			// An id of 0 skips the delete, but the list still reloads.
			if (subjectCache.Id != 0)
			{
				App.cacheDAO.Delete(subjectCache.Id, false);
			}
			setupUi();

			editPopup.IsVisible = false;
			deletePopup.IsVisible = false;
			addToolbarItem.IsEnabled = true;
		}

		private void OnCancelDeleteClicked(object sender, EventArgs e)
		{
			// Only the confirmation closes, so the edit popup stays open.
			deletePopup.IsVisible = false;
		}

		private void OnCancelClicked(object sender, EventArgs e)
		{
			editPopup.IsVisible = false;
			addToolbarItem.IsEnabled = true;
		}
	}
}

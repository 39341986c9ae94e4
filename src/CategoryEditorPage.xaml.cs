/*
 * Edits a tree of item categories: reordering, indenting and outdenting, renaming with a Quick tab
 * choice, adding a category above or below another, and deleting a category with everything under
 * it. setupUi loads the roots from App.itemGroupDAO into rootGroups and indexes every group by Id
 * in itemGroupMap, while the list rows come from InventoryPage's shared tree list. Tapping a row
 * stores selectedGroupId and opens editPopup; each action then edits the in-memory lists, saves
 * through updateItemGroupDB and calls setupUi to reload. Rename and both add actions share
 * renamePopup, and okButton.StyleId tells OnOkClicked which one to finish.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Diagnostics;
using Xamarin.Forms;

namespace Inventory
{
	public partial class CategoryEditorPage : ContentPage
	{
		/// <summary>
		/// Live objects from the latest load, keyed by Id; handlers edit these objects and their
		/// ChildGroups lists in place, so they are the instances updateItemGroupDB saves. Rebuilt
		/// on every setupUi, so ids of deleted groups drop out.
		/// </summary>
		private Dictionary<int,ItemGroup> itemGroupMap = new Dictionary<int, ItemGroup>();
		private ObservableCollection<ItemGroupModel> groups;
		/// <summary>
		/// This stays -1 until a row is tapped. Every handler that reads itemGroupMap with it, but
		/// add-above (the toolbar's New Category), assumes a row was tapped first.
		/// </summary>
		private int selectedGroupId = -1;
        /// <summary>
        /// Top-level groups in display order; a ParentId of 0 marks membership here, and list
        /// position becomes Order when saved.
        /// </summary>
        private List<ItemGroup> rootGroups;
        /// <summary>
        /// Set by InventoryChangeMessage so the tree is rebuilt only on the next OnAppearing, not
        /// while the page is hidden.
        /// </summary>
        private bool dataDirty;
        /// <summary>
        /// 0 means no Quick tab, 1 to 3 a tab; written only by the OnChooseTab handlers and read
        /// when OK is pressed.
        /// </summary>
        private int chosenQuickTab;

        public CategoryEditorPage()
        {
            InitializeComponent();
            listView.ItemTemplate = CreateCategoryTemplate();
            MessagingCenter.Subscribe<InventoryChangeMessage>(this, "InventoryChangeMessage", (message) =>
            {
                Debug.WriteLine("CacheCategoryPage received InventoryChangeMessage");
                dataDirty = true;
            });
            // Starts dirty so the first OnAppearing builds the tree.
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

        /// <summary>
        /// Everything up to the await runs at once, so itemGroupMap and rootGroups are ready when
        /// the call returns; the list source is only assigned after InventoryPage has rebuilt its
        /// shared tree list.
        /// </summary>
        async private void setupUi()
        {
            itemGroupMap.Clear();
            rootGroups = App.itemGroupDAO.RootGroups(true, true);
            foreach(ItemGroup root in rootGroups)
            {
                groupTraverseHelper(root);
            }

            await InventoryPage.CategoryTreeList();
            listView.ItemsSource = InventoryPage.categoryTreeModelList;
        }

        /// <summary>
        /// Depth-first walk that adds the group and all its descendants to itemGroupMap.
        /// </summary>
        private void groupTraverseHelper(ItemGroup itemGroup)
        {
            itemGroupMap[itemGroup.Id] = itemGroup;
            foreach (ItemGroup child in itemGroup.ChildGroups)
            {
                groupTraverseHelper(child);
            }
        }

		private void OnItemSelected(object sender, SelectedItemChangedEventArgs e)
		{
            // Clearing SelectedItem below raises this event again with a null item; this return
            // ignores that call, and the clearing lets the same row be tapped again.
            if (e.SelectedItem == null) return;
            int index = e.SelectedItemIndex;
            ((ListView)sender).SelectedItem = null;
            
            // Relies on row positions in the shared list matching the keys of
            // InventoryPage.pickerIndex_itemGroupMap.
            ItemGroup itemGroup = InventoryPage.pickerIndex_itemGroupMap[index];
            selectedGroupId = itemGroup.Id;

            groupLabel.Text = itemGroupMap[selectedGroupId].Name;

            editPopup.IsVisible = true;
		}

        private void OnCancelEditClicked(object sender, EventArgs e)
        {
            editPopup.IsVisible = false;
        }

		/// <summary>
		/// Swaps the group with its previous sibling: with siblings [A, B, C] and B chosen, B is
		/// removed from index 1 and inserted at 0, giving [B, A, C], which updateItemGroupDB saves
		/// as Order 0, 1, 2. The first sibling is left as it is, but the page still reloads.
		/// </summary>
		private void OnMoveUpClicked(object sender, EventArgs e)
		{
			ItemGroup itemGroup = itemGroupMap[selectedGroupId];
            List<ItemGroup> parentChildGroups = getParentChildGroups(itemGroup);
            int index = parentChildGroups.IndexOf(itemGroup);

            if (index > 0)
            {
                parentChildGroups.Remove(itemGroup);
                parentChildGroups.Insert(index - 1, itemGroup);
                updateItemGroupDB();
            }

            editPopup.IsVisible = false;
            setupUi();
        }

        private void OnMoveDownClicked(object sender, EventArgs e)
		{
			ItemGroup itemGroup = itemGroupMap[selectedGroupId];
            List<ItemGroup> parentChildGroups = getParentChildGroups(itemGroup);
            int index = parentChildGroups.IndexOf(itemGroup);

            // The last sibling cannot move down; with three siblings only indexes 0 and 1 pass.
            if (index < parentChildGroups.Count - 1)
            {
                parentChildGroups.Remove(itemGroup);
                parentChildGroups.Insert(index + 1, itemGroup);
                updateItemGroupDB();
            }

            editPopup.IsVisible = false;
            setupUi();
        }

        /// <summary>
        /// The group becomes a child of the sibling just above it, so the first sibling cannot be
        /// indented.
        /// </summary>
        private void OnIndentClicked(object sender, EventArgs e)
		{
			ItemGroup itemGroup = itemGroupMap[selectedGroupId];
            List<ItemGroup> parentChildGroups = getParentChildGroups(itemGroup);
            int index = parentChildGroups.IndexOf(itemGroup);

            if (index > 0)
            {
                parentChildGroups.Remove(itemGroup);
                parentChildGroups[index - 1].addChildGroup(itemGroup);
                updateItemGroupDB();
            }
            editPopup.IsVisible = false;
            setupUi();
        }

        /// <summary>
        /// Moves the group one level up, placing it right after its former parent: if X is under P
        /// and P is under R, X is removed from P's children and inserted into R's children just
        /// after P; if P is a root, X goes into rootGroups after P.
        /// </summary>
        private void OnOutdentClicked(object sender, EventArgs e)
		{
			ItemGroup itemGroup = itemGroupMap[selectedGroupId];
            List<ItemGroup> parentChildGroups = getParentChildGroups(itemGroup);

			if (itemGroup.ParentId != 0)
			{
                parentChildGroups.Remove(itemGroup);
                ItemGroup parentGroup = itemGroupMap[itemGroup.ParentId];
                List<ItemGroup> pp;
                if (parentGroup.ParentId != 0)
                {
                    ItemGroup parentParentGroup = itemGroupMap[parentGroup.ParentId];
                    pp = parentParentGroup.ChildGroups;
                }
                else pp = rootGroups;

				int index = pp.IndexOf(parentGroup);

                // ParentId is set here because inserting into the list alone does not change it,
                // and getParentChildGroups and the saved record both read it.
                itemGroup.ParentId = parentGroup.ParentId;
                pp.Insert(index + 1, itemGroup);

				updateItemGroupDB();
			}

			editPopup.IsVisible = false;
			setupUi();
		}

		/// <summary>
		/// StyleId is set by OnRenameClicked, OnAddAboveClicked or OnAddBelowClicked before the
		/// popup is shown.
		/// </summary>
		private void OnOkClicked(object sender, EventArgs e)
		{
			var id = ((Button)sender).StyleId;
			if (id == "rename") OnOkRenameClicked();
			else if (id == "add-above") OnOkAddAboveClicked();
			else if (id == "add-below") OnOkAddBelowClicked();
		}

        private void OnRenameClicked(object sender, EventArgs e)
        {
            ItemGroup group = itemGroupMap[selectedGroupId];

            renamePopupLabel.Text = "Edit";
            nameEntry.Text = group.Name;
            // The None choice is disabled unless the group has no Quick tab, so a group holding a
            // tab can only trade it for another tab here.
            tabNoneButton.IsEnabled = false;
            tabNoneButton.Opacity = 0.5;
            tabNoneLabel.Opacity = 0.5;
            switch(group.QuickIndex)
            {
                case 0:
                    tabNoneButton.IsEnabled = true;
                    tabNoneButton.Opacity = 1.0;
                    tabNoneLabel.Opacity = 1.0;
                    // OnChooseTabNone returns early while its button is disabled, so the button
                    // must be enabled first. A QuickIndex outside 0 to 3 leaves the radio images
                    // and chosenQuickTab unchanged.
                    OnChooseTabNone(null, null);
                    break;
                case 1:
                    OnChooseTab1(null, null);
                    break;
                case 2:
                    OnChooseTab2(null, null);
                    break;
                case 3:
                    OnChooseTab3(null, null);
                    break;
            }
            
            okButton.StyleId = "rename";
            renamePopup.IsVisible = true;
        }

        private void OnChooseTabNone(object sender, EventArgs e)
        {
            // Also ignores taps on None while it is disabled during a rename of a Quick tab group.
            if (!tabNoneButton.IsEnabled) return;

            string whitePostFix = "";
            // The dark theme uses the "_white" image variants; the same pattern repeats in each
            // OnChooseTab handler.
            if (App.Instance.osAppTheme == OSAppTheme.Dark) whitePostFix = "_white";

            tab1Button.Source = "ic_radio_button_unchecked" + whitePostFix + ".png";
            tab2Button.Source = "ic_radio_button_unchecked" + whitePostFix + ".png";
            tab3Button.Source = "ic_radio_button_unchecked" + whitePostFix + ".png";
            tabNoneButton.Source = "ic_radio_button_checked" + whitePostFix + ".png";
            chosenQuickTab = 0;
        }

        private void OnChooseTab1(object sender, EventArgs e)
        {
            string whitePostFix = "";
            if (App.Instance.osAppTheme == OSAppTheme.Dark) whitePostFix = "_white";

            tab1Button.Source = "ic_radio_button_checked" + whitePostFix + ".png";
            tab2Button.Source = "ic_radio_button_unchecked" + whitePostFix + ".png";
            tab3Button.Source = "ic_radio_button_unchecked" + whitePostFix + ".png";
            tabNoneButton.Source = "ic_radio_button_unchecked" + whitePostFix + ".png";
            chosenQuickTab = 1;
        }

        private void OnChooseTab2(object sender, EventArgs e)
        {
            string whitePostFix = "";
            if (App.Instance.osAppTheme == OSAppTheme.Dark) whitePostFix = "_white";

            tab1Button.Source = "ic_radio_button_unchecked" + whitePostFix + ".png";
            tab2Button.Source = "ic_radio_button_checked" + whitePostFix + ".png";
            tab3Button.Source = "ic_radio_button_unchecked" + whitePostFix + ".png";
            tabNoneButton.Source = "ic_radio_button_unchecked" + whitePostFix + ".png";
            chosenQuickTab = 2;
        }

        private void OnChooseTab3(object sender, EventArgs e)
        {
            string whitePostFix = "";
            if (App.Instance.osAppTheme == OSAppTheme.Dark) whitePostFix = "_white";

            tab1Button.Source = "ic_radio_button_unchecked" + whitePostFix + ".png";
            tab2Button.Source = "ic_radio_button_unchecked" + whitePostFix + ".png";
            tab3Button.Source = "ic_radio_button_checked" + whitePostFix + ".png";
            tabNoneButton.Source = "ic_radio_button_unchecked" + whitePostFix + ".png";
            chosenQuickTab = 3;
        }

        /// <summary>
        /// Rename also applies the chosen Quick tab so that each tab index stays held by one group:
        /// picking a tab taken by another group moves that group to this group's old index, which
        /// is 0 if this group had none.
        /// </summary>
        private void OnOkRenameClicked()
		{
			ItemGroup itemGroup = itemGroupMap[selectedGroupId];

            itemGroup.Name = nameEntry.Text;

            int newQuickIndex = chosenQuickTab;
            if (newQuickIndex != itemGroup.QuickIndex)
            {
                if (itemGroup.QuickIndex == 0)
                {
                    // If current item group has no quick index and we are switching to an item group with and index
                    // switch off the quickness for the original item group
                    ItemGroup newQuickItemGroup = App.itemGroupDAO.GetQuick(newQuickIndex, false);
                    // GetQuick returns a fresh object, so the same group is looked up in
                    // itemGroupMap to change the instance updateItemGroupDB will save.
                    newQuickItemGroup = itemGroupMap[newQuickItemGroup.Id];
                    newQuickItemGroup.QuickIndex = 0;

                    itemGroup.QuickIndex = newQuickIndex;
                }
                else if (newQuickIndex != 0)
                {
                    ItemGroup newQuickItemGroup = App.itemGroupDAO.GetQuick(newQuickIndex, false);
                    newQuickItemGroup = itemGroupMap[newQuickItemGroup.Id];
                    // Swap: if this group held 2 and picks 3, the group holding 3 gets 2 before
                    // this group's index is overwritten with 3.
                    newQuickItemGroup.QuickIndex = itemGroup.QuickIndex;

                    itemGroup.QuickIndex = newQuickIndex;
                }
            }

            // Saves the whole tree, including the group whose Quick tab was cleared or swapped,
            // before setupUi replaces the objects.
            updateItemGroupDB();
			closeRenamePopup();
            editPopup.IsVisible = false;
            setupUi();
        }

        private void OnCancelRenameClicked(object sender, EventArgs e)
        {
            closeRenamePopup();
        }

        private void closeRenamePopup()
        {
            renamePopup.IsVisible = false;
        }

        private void OnAddAboveClicked(object sender, EventArgs e)
		{
			renamePopupLabel.Text = "Add above";
            nameEntry.Text = "";
            tabNoneButton.IsEnabled = true;
            tabNoneButton.Opacity = 1.0;
            tabNoneLabel.Opacity = 1.0;
            OnChooseTabNone(null, null);

            okButton.StyleId = "add-above";
            nameEntry.Text = "New category";
			renamePopup.IsVisible = true;
            // Focus is queued on the main thread so it runs after this handler returns and the
            // popup has been shown; the cursor goes after "New category" so typing extends it.
            Device.BeginInvokeOnMainThread(() =>
            {
                nameEntry.Focus();
                nameEntry.CursorPosition = nameEntry.Text.Length;
            });
        }

		private void OnOkAddAboveClicked()
		{
			// "New Category" from the toolbar may come with no row selected: the new group goes first.
			ItemGroup itemGroup;
			// selectedGroupId may be -1, or the id of a group deleted since the last reload;
			// either way the lookup fails and the new group is placed before the first root.
			if (!itemGroupMap.TryGetValue(selectedGroupId, out itemGroup)) itemGroup = rootGroups[0];
            List<ItemGroup> parentChildGroups = getParentChildGroups(itemGroup);
            int index = parentChildGroups.IndexOf(itemGroup);
			ItemGroup newGroup = App.itemGroupDAO.Create(nameEntry.Text);

            // If we are adding a quick item group, remove quick index from any current group with the same quick index
            int newQuickIndex = chosenQuickTab;
            if (newQuickIndex != 0)
            {
                // Assumes a group already holds this Quick index; that group loses it so the new
                // group can take it.
                ItemGroup newQuickItemGroup = App.itemGroupDAO.GetQuick(newQuickIndex, false);
                newQuickItemGroup = itemGroupMap[newQuickItemGroup.Id];
                newQuickItemGroup.QuickIndex = 0;

                newGroup.QuickIndex = newQuickIndex;
            }

			// Inserting at the selected group's own index puts the new group just before it and
			// shifts the selected one down.
			if (itemGroup.ParentId == 0) rootGroups.Insert(index, newGroup);
			else
			{
				ItemGroup parentGroup = itemGroupMap[itemGroup.ParentId];
				parentGroup.insertChildGroup(index, newGroup);
			}

            updateItemGroupDB();
			closeRenamePopup();
			editPopup.IsVisible = false;
			setupUi();
		}

		private void OnAddBelowClicked(object sender, EventArgs e)
		{
			renamePopupLabel.Text = "Add below";
            nameEntry.Text = "";
            tabNoneButton.IsEnabled = true;
            tabNoneButton.Opacity = 1.0;
            tabNoneLabel.Opacity = 1.0;
            OnChooseTabNone(null, null);

            okButton.StyleId = "add-below";
            nameEntry.Text = "New category";
			renamePopup.IsVisible = true;
            Device.BeginInvokeOnMainThread(() =>
            {
                nameEntry.Focus();
                nameEntry.CursorPosition = nameEntry.Text.Length;
            });
        }

		/// <summary>
		/// Unlike add-above, this requires a tapped row that is still in itemGroupMap.
		/// </summary>
		private void OnOkAddBelowClicked()
		{
			ItemGroup itemGroup = itemGroupMap[selectedGroupId];
            List<ItemGroup> parentChildGroups = getParentChildGroups(itemGroup);
            int index = parentChildGroups.IndexOf(itemGroup);
			ItemGroup newGroup = App.itemGroupDAO.Create(nameEntry.Text);

            // If we are adding a quick item group, remove quick index from any current group with the same quick index
            int newQuickIndex = chosenQuickTab;
            if (newQuickIndex != 0)
            {
                ItemGroup newQuickItemGroup = App.itemGroupDAO.GetQuick(newQuickIndex, false);
                newQuickItemGroup = itemGroupMap[newQuickItemGroup.Id];
                newQuickItemGroup.QuickIndex = 0;

                newGroup.QuickIndex = newQuickIndex;
            }

            // index + 1 places the new group right after the selected one; after the last sibling
            // this equals Count, which appends.
            if (itemGroup.ParentId == 0) rootGroups.Insert(index + 1, newGroup);
			else
			{
				ItemGroup parentGroup = itemGroupMap[itemGroup.ParentId];
				parentGroup.insertChildGroup(index + 1, newGroup);
			}

			updateItemGroupDB();
			closeRenamePopup();
			editPopup.IsVisible = false;
			setupUi();
		}

        private void OnDeleteClicked(object sender, EventArgs e)
		{
			ItemGroup itemGroup = itemGroupMap[selectedGroupId];

            deletePopupLabel.Text = "Delete " + itemGroup.Name;

            // The only root cannot be deleted; the handler returns with editPopup still open and
            // no message shown.
            if (itemGroup.ParentId == 0 && rootGroups.Count == 1)
            {
                // not allowed to delete only remaining root group
                return;
            }

            // The counts are Quick tab groups, descendant groups and items in the whole subtree: a
            // group with one item and two children holding three items each gives 0, 2, 7.
            List<int> parentChildCountDeep = examineGroup(itemGroup);
            Debug.WriteLine("CategoryEditorPage.OnDeleteClicked " + parentChildCountDeep[0] + " " + parentChildCountDeep[1] + " " + parentChildCountDeep[2]);

            // Any Quick tab group in the subtree blocks deletion: the Yes button is hidden and
            // Cancel becomes OK.
            if (parentChildCountDeep[0] > 0)
            {
                // found quick
                deletePopupLabel.Text += "\n\nThis category is, or has, a Quick tab category and can't be deleted as is.\n\nChange the Quick tab to a different category and try again.";

                yesDeleteButton.IsVisible = false;
                cancelDeleteButton.Text = "OK";
            }
            else
            {
                if (parentChildCountDeep[1] + parentChildCountDeep[2] > 0)
                {
                    deletePopupLabel.Text += string.Format("\n\nThis category has {0} sub-categories with {1} items that will be deleted.\n\nAre you sure?", parentChildCountDeep[1], parentChildCountDeep[2]);
                }
                else
                {
                    deletePopupLabel.Text += "\n\nAre you sure?";
                }

                yesDeleteButton.IsVisible = true;
                cancelDeleteButton.Text = "CANCEL";
            }
                
            editPopup.IsVisible = false;
            deletePopup.IsVisible = true;
        }

        /// <summary>
        /// Counts the group itself only for its Quick tab; the child count covers every descendant,
        /// and the item count includes its own items.
        /// </summary>
        List<int> examineGroup(ItemGroup itemGroup)
        {
            List<int> parentChildCountDeep = new List<int> { 0, 0, 0 };
            if (itemGroup.QuickIndex != 0) parentChildCountDeep[0]++;
            parentChildCountDeep[1] += itemGroup.ChildGroups.Count;
            parentChildCountDeep[2] += itemGroup.Items.Count;

            foreach (ItemGroup child in itemGroup.ChildGroups)
            {
                List<int> childCountDeep = examineGroup(child);
                parentChildCountDeep[0] += childCountDeep[0];
                parentChildCountDeep[1] += childCountDeep[1];
                parentChildCountDeep[2] += childCountDeep[2];
            }

            return parentChildCountDeep;
        }

        private void OnYesDeleteClicked(object sender, EventArgs e)
        {
            ItemGroup itemGroup = itemGroupMap[selectedGroupId];
			// Deletes straight through the DAOs without renumbering the remaining siblings' Order;
			// gaps stay until the next updateItemGroupDB.
			deleteItemGroupHelper(itemGroup, App.itemDAO);

			deletePopup.IsVisible = false;
            editPopup.IsVisible = false;
            setupUi();
		}

        /// <summary>
        /// Bottom-up delete: a group's items, then each child subtree, then the group itself, so no
        /// group is deleted while something under it remains.
        /// </summary>
        private void deleteItemGroupHelper(ItemGroup itemGroup, ItemDAO itemDAO)
        {
            foreach (Item item in itemGroup.Items)
            {
                itemDAO.Delete(item);
            }
            foreach (ItemGroup child in itemGroup.ChildGroups)
            {
                deleteItemGroupHelper(child, itemDAO);
            }
            App.itemGroupDAO.Delete(itemGroup);
        }

        private void OnCancelDeleteClicked(object sender, EventArgs e)
        {
            // Returns to the edit popup so another action can be picked for the same group.
            editPopup.IsVisible = true;
            deletePopup.IsVisible = false;
        }

        /// <summary>
        /// Returns the live sibling list, rootGroups or the parent's ChildGroups, so callers that
        /// insert or remove change the tree itself.
        /// </summary>
        List<ItemGroup> getParentChildGroups(ItemGroup itemGroup)
        {
            List<ItemGroup> parentChildGroups;
            if (itemGroup.ParentId == 0) parentChildGroups = rootGroups;
            else
            {
                ItemGroup parentItemGroup = itemGroupMap[itemGroup.ParentId];
                parentChildGroups = parentItemGroup.ChildGroups;
            }
            return parentChildGroups;
        }

		/// <summary>
		/// Sets each root's Order to its position in rootGroups (0, 1, 2 ...) and saves it and its
		/// subtree; groups no longer reachable from rootGroups are not saved.
		/// </summary>
		void updateItemGroupDB()
		{
            int foo = 0;
            foreach( ItemGroup root in rootGroups)
			{
				root.Order = foo;
				foo++;

				updateDBHelper(root, App.itemGroupDAO);
			}
		}

		/// <summary>
		/// Saves the group first, then numbers its children from 0 in list order, setting each
		/// child's Order before the recursive call saves it.
		/// </summary>
		void updateDBHelper(ItemGroup itemGroup, ItemGroupDAO itemGroupDAO)
		{
			itemGroupDAO.Save(itemGroup);
            int foo = 0;
            foreach(ItemGroup child in itemGroup.ChildGroups)
			{
                child.Order = foo;
                foo++;
                updateDBHelper(child, itemGroupDAO);
            }
		}
	}
}

/*
 * Runs the item list's delete mode and builds the static category tree used by pickers elsewhere.
 * Toggling delete mode makes each ItemModel checkable. Confirming, or a single swipe, deletes
 * every checked model through the DAOs and then updates the display. The shared deleteMode flag
 * and the visibility of deleteLayout and deletePopup track where the user is in that flow.
 * CategoryTreeList rebuilds the static tree, index maps and search map only when itemGroupsDirty
 * is set; otherwise it returns the cached list.
 */
using Amazon.CognitoIdentity;
using Amazon.CognitoIdentityProvider;
using Amazon.CognitoIdentityProvider.Model;
using Amazon.Extensions.CognitoAuthentication;
using Amazon.Runtime;
using Amazon.SimpleNotificationService;
using Xamarin.Essentials;
using Xamarin.Forms;
using Xamarin.Forms.PlatformConfiguration.iOSSpecific;
using System;
using System.Collections.Generic;
using System.Threading.Tasks;

namespace Inventory
{
    public partial class InventoryPage : ContentPage
    {
        void OnStartDeleteClicked(object sender, EventArgs e)
        {
            menuPopup.IsVisible = false;
            // A second tap on the delete menu entry while already in delete mode leaves the mode,
            // as Cancel would.
            if (deleteMode == false)
            {
                deleteLayout.IsVisible = true;
                foreach (ItemModel model in itemModels)
                {
                    model.IsCheckable = true;
                    // Checks are cleared on entry so nothing left over from an earlier session
                    // gets deleted.
                    model.IsChecked = false;
                }
                deleteMode = true;
            }
            else
            {
                OnCancelClicked(null, null);
            }
        }

        void OnCancelClicked(object sender, EventArgs e)
        {
            deleteLayout.IsVisible = false;
            foreach (ItemModel model in itemModels)
            {
                model.IsCheckable = false;
                model.IsChecked = false;
            }
            deleteMode = false;
        }

        void OnDeleteClicked(object sender, EventArgs e)
        {
            // This only shows the confirmation. Nothing is deleted until OnYesDeleteClicked runs.
            deletePopup.IsVisible = true;
            setToolbarEnabled(false);

        }

		/// <summary>
		/// Called when user performs a list view Delete swipe action
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		public void OnSwipeDelete(object sender, System.EventArgs e)
		{
            var menuItem = sender as Xamarin.Forms.MenuItem;
            var model = menuItem.CommandParameter as ItemModel;
            // OnYesDeleteClicked acts on every checked model, not only this one, so it is reached
            // by marking this row as checked.
            model.IsChecked = true;
			OnYesDeleteClicked(null, null);
		}

        void OnYesDeleteClicked(object sender, EventArgs e)
        {
            List<ItemModel> deleteModelList = new List<ItemModel>();
            bool reload = false;
            foreach (ItemModel model in itemModels)
            {
                if (model.IsChecked)
                {
                    if (model.IsItem)
                    {
                        // Items and groups are deleted through separate DAOs. A group is deleted
                        // by Id.
                        App.itemDAO.Delete(model);
                    }
                    else
                    {
                        if (model.IsSubGroup == false)
                        {
                            // Deleting a top-level group changes the structure of the whole list,
                            // so the page is rebuilt rather than patched.
                            reload = true;
                        }
                        App.itemGroupDAO.Delete(model.Id, -1, false);
                    }
                    deleteModelList.Add(model);
                }
                else
                {
                    // Rows that survive lose their checkboxes here. Checked rows are removed
                    // below.
                    model.IsCheckable = false;
                }
            }
            // Update display
            if (reload)
            {
                setupUi();
            }
            else
            {
                // Removal happens after the loop because itemModels cannot be changed while the
                // foreach is enumerating it.
                foreach (ItemModel model in deleteModelList)
                {
                    itemModels.Remove(model);
                }
            }
            deleteLayout.IsVisible = false;
            deleteMode = false;

            deletePopup.IsVisible = false;
            setToolbarEnabled(true);
        }


        void OnCancelDeleteClicked(object sender, EventArgs e)
        {
            deletePopup.IsVisible = false;
            // Cancelling closes the popup but stays in delete mode, so the current checks remain.
            setToolbarEnabled(true);
        }


		#region Create categoty tree List for Settings or Update page

		/// <summary>
		/// Retrieves the category tree data, rebuilding it on a
		/// background task when the item groups have changed.
		/// </summary>
		/// <returns>Task.</returns>
		public static async Task<List<string>> CategoryTreeList()
		{
            if (itemGroupsDirty)
            {
                // The flag is cleared before the rebuild starts.
                itemGroupsDirty = false;
                await Task.Run(async () =>
                {
                    await Task.Delay(1).ConfigureAwait(false);
                    buildCategoryTreeList();
                });
            }
            return categoryTreeList;
		}

        private static void buildCategoryTreeList()
        {
            System.Diagnostics.Debug.WriteLine("buildCategoryTreeList()");
            // Every rebuild replaces all the static collections and restarts numbering at 0, so
            // indices from an earlier build do not carry over.
            pickerIndex = 0;
            pickerIndex_itemGroupMap = new Dictionary<int, ItemGroup>();
            itemGroupId_pickerIndexMap = new Dictionary<int, int>();
            searchCategoryMap = new Dictionary<string, ItemGroup>();
            categoryTreeList = new List<string>();
            categoryTreeModelList = new List<ItemGroupModel>();
            List<ItemGroup> itemGroups = App.itemGroupDAO.RootGroups(true, true);
            foreach (ItemGroup itemGroup in itemGroups)
            {
                categoryTreeListHelper(itemGroup, 0);
            }
            // A second pass over the roots builds the search keys. Each key is the comma-joined
            // path of names, for example "Tools" then "Tools, Hand". A duplicate path keeps the
            // last group written.
            foreach (ItemGroup itemGroup in itemGroups)
            {
                string searchCategory = itemGroup.Name;
                searchCategoryMap[searchCategory] = itemGroup;
                searchCategoryHelper(searchCategory, itemGroup);
            }
            System.Diagnostics.Debug.WriteLine("buildCategoryTreeList() done");
        }

        static void searchCategoryHelper(string searchCategory, ItemGroup itemGroup)
        {
            string searchPrevious = searchCategory + ", ";
            foreach (ItemGroup child in itemGroup.ChildGroups)
            {
                string newSearchCategory = searchPrevious + child.Name;
                searchCategoryMap[newSearchCategory] = child;
                searchCategoryHelper(newSearchCategory, child);
            }
        }

        static void categoryTreeListHelper(ItemGroup itemGroup, int indent)
        {
            // Groups are numbered in depth-first pre-order, so a picker index equals the group's
            // position in categoryTreeList. itemGroupId_pickerIndexMap gives the reverse lookup.
            pickerIndex_itemGroupMap[pickerIndex] = itemGroup;
            itemGroupId_pickerIndexMap[itemGroup.Id] = pickerIndex;
            pickerIndex++;

            // PadLeft adds four spaces per level. For example "Saw" at indent 2 pads to length 3 +
            // 8 = 11, giving eight leading spaces.
            string indentSpaces = itemGroup.Name.PadLeft(itemGroup.Name.Length + 4 * indent);
            categoryTreeList.Add(indentSpaces);
            categoryTreeModelList.Add(new ItemGroupModel
            {
                Id = itemGroup.Id,
                Name = indentSpaces,
                QuickTab = itemGroup.QuickIndex
            });

            // Children are visited right after their parent, so each subtree follows its parent in
            // the list.
            foreach (ItemGroup child in itemGroup.ChildGroups)
            {
                categoryTreeListHelper(child, indent + 1);
            }
        }

		#endregion
    }
}

/*
 * Drives the item detail page's toolbar and its shared confirmation popup. Tapping Delete or
 * Duplicate stores the chosen action in toolbarAction and opens the popup. The Yes handler
 * branches on that string, so it must be set before confirming. The same handler also serves the
 * "delete-batch" and "delete-all-batches" actions, which rewrite the item's semicolon-separated
 * Batches string and save the item. Toolbar items are disabled while a popup is open and
 * re-enabled on cancel or after a copy.
 */
using System;
using System.Linq;
using Xamarin.Forms;

namespace Inventory
{
    public partial class ItemDetailPage
    {
        private void disableToolbarItems()
        {
            deleteToolbarItem.IsEnabled = false;
            duplicateToolbarItem.IsEnabled = false;
        }

        private void OnClickAsync(object sender, EventArgs eventArgs)
        {
            this.batchEditPopup.IsVisible = false;
            this.disableToolbarItems();
            this.searchPopup.IsVisible = false;

            var toolbarItem = (ToolbarItem)sender;

            // Items are matched by their displayed text. A toolbar item with any other text leaves
            // every popup hidden and the toolbar disabled.
            if (toolbarItem.Text.Equals("Delete"))
            {
                this.toolbarAction = "delete";
                this.deletePopupLabel.Text = "Delete " + this.item.Name + "\n\nAre you sure?";
                this.deletePopup.IsVisible = true;
            }
            else if (toolbarItem.Text.Equals("Duplicate"))
            {
                this.toolbarAction = "duplicate";
                this.deletePopupLabel.Text = "Make a copy of " + this.item.Name + "?";
                this.deletePopup.IsVisible = true;
            } 
        }

        private void OnYesDeleteClicked(object sender, EventArgs e)
        {
            // The popup closes first for every action, including one that matches no branch.
            this.deletePopup.IsVisible = false;

            if (this.toolbarAction == "delete")
            {
                App.itemDAO.Delete(this.item);
                Navigation.PopAsync();
            }
            else if (this.toolbarAction == "duplicate")
            {
                // A stored true flag skips the 50-item limit check below.
                bool isUnlimitedPurchased = Xamarin.Essentials.Preferences.Get("unlimited-purchased", false);

                if (isUnlimitedPurchased)
                {
                    App.itemDAO.Duplicate(this.item);
                    noticePopup.configure("Copy created.", null, null);
                    noticePopup.show();
                    this.enableToolbarItems();
                }
                else if (App.itemDAO.Count(0) + this.item.Quantity > 50)
                {
                    // Reached when a copy would pass the limit. For example, 45 counted items plus
                    // a quantity of 10 gives 55, which is over 50, so the purchase popup shows
                    // instead. A total of exactly 50 still copies.
                    if (StartPage.PriceText.Length > 0)
                    {
                        this.buyButton.Text = "BUY UNLIMITED - " + StartPage.PriceText;
                    }

                    this.purchasePopup.IsVisible = true;
                    this.disableToolbarItems();
                }
                else
                {
                    App.itemDAO.Duplicate(this.item);
                    noticePopup.configure("Copy created.", null, null);
                    noticePopup.show();
                    this.enableToolbarItems();
                }
            }
            else if (this.toolbarAction == "delete-batch")
            {
                // Removes the batch at selectedBatchIndex: "a;b;c" with index 1 becomes "a;c". An
                // index outside the array removes nothing.
                string[] batchArray = this.item.Batches.Split(';');

                batchArray = batchArray.Where((val, idx) =>
                {
                    return idx != this.selectedBatchIndex;
                }).ToArray();

                this.item.Batches = string.Join(";", batchArray);
                // The quantity and expiry follow the batches that remain, as on add and edit.
                this.updateItemModelFromBatches();

                App.itemDAO.Save(this.item);

                this.setupBatches(true);

                this.batchEditPopup.IsVisible = false;
            }
            else if (this.toolbarAction == "delete-all-batches")
            {
                this.updateItemModelFromBatches();
                
                this.item.Batches = "";

                App.itemDAO.Save(this.item);

                batchesSwitch.IsToggled = false;

                // Grows grid row 5 from 0 to 40 over 250 ms, with 16 ms frames.
                var animation = new Animation(d => this.grid.RowDefinitions[5].Height = d, 0, 40);

                animation.Commit(grid, "ExpiryDate", 16, 250, Easing.CubicIn, null, null);

                this.setupBatches(false);
            }
        }

        private void OnCancelDeleteClicked(object sender, EventArgs e)
        {
            this.deletePopup.IsVisible = false;
            enableToolbarItems();
        }

        private void OnHideWolfyClicked(object sender, EventArgs e)
        {
            // Stores the flag under this key so the hint's hidden state outlasts the page.
            Xamarin.Essentials.Preferences.Set("wolfy-hide-item-details", true);
            this.wolfyLayout.IsVisible = false;
        }
    }
}

/*
 * Handles the item detail screen's field edits: category, cache, units, on-hand and desired
 * quantities, expiry date, notes and per-item batches. Each edit updates itemDetailModel or item
 * and persists it with App.itemDAO.Save. Picker fields share one customPicker inside pickerPopup.
 * Opening the picker disables the toolbar, and every OK or Cancel path hides the popup and calls
 * enableToolbarItems. Batches are stored in item.Batches as entries of the form
 * quantity:expiry:label joined by ';', with expiry written as yyyy-MM-dd or left empty. When
 * batches are on, the item's quantity and expiry are derived from those entries.
 */
using System;
using System.Net;
using Xamarin.Forms;
using Xamarin.Forms.Xaml;
using Xamarin.Essentials;
using System.Diagnostics;
using Plugin.InAppBilling;
using System.Linq;

namespace Inventory
{
    public partial class ItemDetailPage : ContentPage
    {
        // MARK:  Category
        private void OnOkCategoryPickerClicked(int selectedPickerIndex)
        {
            // Stays null unless the picked index maps to a group that still exists in the DAO, so
            // a stale or out-of-range index leaves the item unchanged.
            ItemGroup group = null;
            
            // Don't allow selecting invalid values.
            if (InventoryPage.pickerIndex_itemGroupMap.ContainsKey(selectedPickerIndex)) {
                group = InventoryPage.pickerIndex_itemGroupMap[selectedPickerIndex];
                // The map can still hold a group that has since been removed from storage, so it
                // is checked against App.itemGroupDAO before it is used.
                if (!App.itemGroupDAO.Exists(group.Id)) {
                    group = null;
                }
            }

            if (group != null) {
                // Only the group id is stored on the item; the name and breadcrumb below are
                // refreshed by hand to match.
                item.GroupId = group.Id;
                App.itemDAO.Save(item);

                // Update categoryLabel and path.
                itemDetailModel.Category = group.Name;
                // The breadcrumb is rebuilt from the group and the group DAO, so the path shows
                // the group's ancestors as well as the group itself.
                this.pathLabel.Text = CategoryPage.CategoryBreadcrumbString(group, App.itemGroupDAO);
            }
            
            // Runs whether or not a valid group was chosen, so the popup always closes and the
            // toolbar is always enabled again.
            this.pickerPopup.IsVisible = false;
            enableToolbarItems();
        }
        /// <summary>
        /// Shared Cancel callback for the category, cache and units pickers; it changes no data.
        /// </summary>
        private void OnCancelPickerClicked()
        {
            this.pickerPopup.IsVisible = false;
            enableToolbarItems();
        }

        
        // MARK:  Cache
        void OnCacheLabelClicked(object sender, EventArgs e)
        {
            disableToolbarItems();
            // The starting index comes from cacheId_pickerIndexMap using the item's current
            // CacheId. The three delegates route selection, Cancel and OK back to the cache
            // handlers below.
            customPicker.configure(CachesPage.cachesList, CachesPage.cacheId_pickerIndexMap[item.CacheId], new CustomPicker.ItemPicked(this.OnCachePicked), new CustomPicker.CancelPicker(this.OnCancelPickerClicked), new CustomPicker.OkPicker(this.OnOkCachePickerClicked));

            customPicker.PickerKey = "Cache";
            customPicker.PickerValue = itemDetailModel.Cache;
        
            // Both text inputs lose focus so neither keeps an open editing session behind the
            // picker popup.
            nameEntry.Unfocus();
            notesEditor.Unfocus();
            this.pickerPopup.IsVisible = true;
        }
        void OnCachePicked(int selectedPickerIndex)
        {
            // Only the preview text changes while scrolling; nothing is saved until
            // OnOkCachePickerClicked runs.
            customPicker.PickerValue = CachesPage.pickerIndex_CacheMap[selectedPickerIndex].Name;
        }
        private void OnOkCachePickerClicked(int selectedPickerIndex)
        {
            Cache cache = null;
            
            // Don't allow selecting invalid values.
            if (CachesPage.pickerIndex_CacheMap.ContainsKey(selectedPickerIndex)) {
                cache = CachesPage.pickerIndex_CacheMap[selectedPickerIndex];
                // Same two-step check as for categories: the index must be in the map, and the
                // cache must still exist in App.cacheDAO.
                if (!App.cacheDAO.Exists(cache.Id)) {
                    cache = null;
                }
            }

            if (cache != null) {
                item.CacheId = cache.Id;
                App.itemDAO.Save(item);

                // Update cacheLabel.
                itemDetailModel.Cache = cache.Name;
            }
            
            this.pickerPopup.IsVisible = false;
            enableToolbarItems();
        }

        
        // MARK: On Hand

        private void OnOnHandLayoutClicked(object sender, EventArgs e)
        {
            // Remembers the quantity before editing, so OnSaveOnHandClicked can measure the change
            // and revert to this value.
            oldOnHand = item.Quantity;
            onHandLayout.IsVisible = false;
            onHandEditLayout.IsVisible = true;

            // Focus and cursor placement are queued on the main thread so they run after the
            // visibility swap; the cursor goes to the end of the current text.
            Device.BeginInvokeOnMainThread(() => {
                onHandEntry.Focus();
                onHandEntry.CursorPosition = onHandEntry.Text.Length;
            });
        }

        private void OnIncrementOnHandClicked(object sender, EventArgs e)
        {
            // Stores the baseline before the change, so the save step sees a difference of exactly
            // +1 against the item limit.
            oldOnHand = item.Quantity;
            itemDetailModel.Quantity += 1;
            // Saves at once with null arguments, reusing the same limit check as a typed edit.
            OnSaveOnHandClicked(null, null);
        }

        private void OnDecrementOnHandClicked(object sender, EventArgs e)
        {
            oldOnHand = item.Quantity;
            // No lower bound is applied here; a result below zero is caught and reverted by
            // OnSaveOnHandClicked.
            itemDetailModel.Quantity -= 1;
            OnSaveOnHandClicked(null, null);
        }
        
        private void OnSaveOnHandClicked(object sender, EventArgs e)
        {
            Debug.WriteLine("ItemDetailPage.OnSaveOnHandClicked");
            
            // The new value is read back from item rather than from the model. A negative value
            // restores oldOnHand and saves nothing.
            if (item.Quantity < 0) {
                itemDetailModel.Quantity = oldOnHand;
            } else {
                // The unlimited-purchased flag is the same preference that
                // OnRestorePurchaseClicked sets to true.
                bool unlimitedPurchased = Preferences.Get("unlimited-purchased", false);
                if (unlimitedPurchased) {
                    App.itemDAO.Save(item);
                } else {
                    int count = App.itemDAO.Count(0);
                    // Only the change is counted against the cap. For example, if Count(0) returns
                    // 48 and the quantity goes from 3 to 6, then 48 + 3 = 51 > 50, so the edit is
                    // reverted and the purchase popup opens.
                    int itemAdd = item.Quantity - oldOnHand;
                    if (count+itemAdd > 50) {
                        itemDetailModel.Quantity = oldOnHand;
                        
                        // The price is added to the button text only when StartPage.PriceText is
                        // non-empty; otherwise the button keeps its existing text.
                        if (StartPage.PriceText.Length > 0) {
                            buyButton.Text = "BUY UNLIMITED - "+StartPage.PriceText;
                        }
                        this.purchasePopup.IsVisible = true;
                        disableToolbarItems();
                    } else {
                        App.itemDAO.Save(item);
                    }
                }
            }

            // Always returns to the display layout, whether the value was saved or reverted.
            onHandLayout.IsVisible = true;
            onHandEditLayout.IsVisible = false;
            onHandLayout.ForceLayout();
        }
        
        async void OnRestorePurchaseClicked(object sender, EventArgs e)
        {
            this.purchasePopup.IsVisible = false;

            // Only the wording of the progress message depends on the platform; the check below is
            // the same call on both.
            if (DeviceInfo.Platform == DevicePlatform.iOS) {
                processingLabel.Text = "Communicating with App Store...";
            } else {
                processingLabel.Text = "Communicating with Google Play...";
            }
            processingSpinner.IsEnabled = true;
            this.processingPopup.IsVisible = true;

            // Without internet access no check is made, and only a notice is shown.
            if (Connectivity.NetworkAccess == NetworkAccess.Internet) {
                // The result is an integer code. The branches below handle 1, 2, 3, 4 and 6, and
                // any other code only closes the processing popup.
                int result = await StartPage.CheckItemPurchase("iw20200528", false);
                if (result == 1) {
                    // So relaunch shows correctly.
                    Preferences.Set("unlimited-purchased", true);
                    // setupUi is called again so the page reflects the unlocked state.
                    setupUi();

                    processingSpinner.IsEnabled = false;
                    this.processingPopup.IsVisible = false;
                    noticePopup.configure("Thanks for purchasing Inventory Wolf Unlimited!", null, this.enableToolbarItems);
                    noticePopup.show();
                    // Broadcasts the unlock through MessagingCenter so subscribers elsewhere can
                    // react.
                    MessagingCenter.Send(new UnlimitedPurchasedMessage(), "UnlimitedPurchasedMessage");
                }
                // This if starts a separate chain from the result == 1 check above. For result 1
                // it falls through to its final else, which hides the processing popup again and
                // re-enables the toolbar.
                if (result == 2) {
                    processingSpinner.IsEnabled = false;
                    this.processingPopup.IsVisible = false;
                    noticePopup.configure("Our records indicate that you have not purchased Unlimited.", null, this.enableToolbarItems);
                    noticePopup.show();
                } else if (result == 4) {
                    processingSpinner.IsEnabled = false;
                    this.processingPopup.IsVisible = false;
                    string message = "Could not purchase Unlimited at this time. Try again later.";
                    if (DeviceInfo.Platform == DevicePlatform.iOS) {
                        // Only on iOS does the message add a hint to try restoring the purchase.
                        message += "\n\nNote: If your purchase was interrupted by a payment method update, or new Terms and Conditions update, try Restoring your purchase.";
                    }
                    noticePopup.configure(message, null, this.enableToolbarItems);
                    noticePopup.show();
                } else if (result == 6) {
                    processingSpinner.IsEnabled = false;
                    this.processingPopup.IsVisible = false;
                    noticePopup.configure("Could not purchase Unlimited at this time. There was a problem with your payment method.", null, this.enableToolbarItems);
                    noticePopup.show();
                } else if (result == 3) {
                    processingSpinner.IsEnabled = false;
                    this.processingPopup.IsVisible = false;
                    // Pending purchases are not unlocked here; the message sends the user back to
                    // restore later.
                    noticePopup.configure("Once you've completed your pending purchase, return and choose RESTORE PURCHASE to unlock Unlimited.\n\nYou must restore your purchase within 3 days, or it will be cancelled/refunded.", null, this.enableToolbarItems);
                    noticePopup.show();
                } else {
                    // Any code not handled above closes the processing popup silently and
                    // re-enables the toolbar.
                    processingSpinner.IsEnabled = false;
                    this.processingPopup.IsVisible = false;
                    enableToolbarItems();
                }
            } else {
                // The notice re-enables the toolbar through its callback when it is dismissed.
                noticePopup.configure("Please enable your Internet and try again.", null, this.enableToolbarItems);
                noticePopup.show();                    
            }
        }
        void OnCancelPurchaseClicked(object sender, EventArgs e)
        {
            // Closing the purchase offer leaves the quantity already reverted by
            // OnSaveOnHandClicked.
            this.purchasePopup.IsVisible = false;
            enableToolbarItems();
        }
        void OnOkNoticeClicked(object sender, EventArgs e)
        {
            // Hides only the notice popup and does not touch the toolbar; notices configured with
            // enableToolbarItems restore it through that callback instead.
            this.noticePopup.IsVisible = false;
        }
        
        
        // MARK: Units
        void OnUnitsLabelClicked(object sender, EventArgs e)
        {
            disableToolbarItems();
            // The initial index is looked up from the item's current Units value through
            // unitId_pickerIndexMap, so the same value is used as a key there.
            customPicker.configure(ItemsReferenceDAO.unitsList, ItemsReferenceDAO.unitId_pickerIndexMap[item.Units], new CustomPicker.ItemPicked(this.OnUnitsPicked), new CustomPicker.CancelPicker(this.OnCancelPickerClicked), new CustomPicker.OkPicker(this.OnOkUnitsPickerClicked));
            
            customPicker.PickerKey = "Units";
            customPicker.PickerValue = itemDetailModel.Units;
            
            this.pickerPopup.IsVisible = true;
        }
        void OnUnitsPicked(int selectedPickerIndex)
        {
            // Updates only the preview text; OnOkUnitsPickerClicked commits the choice.
            customPicker.PickerValue = ItemsReferenceDAO.pickerIndex_UnitMap[selectedPickerIndex].Name;
        }
        private void OnOkUnitsPickerClicked(int selectedPickerIndex)
        {
            CustomUnit unit = null;
            
            // Don't allow selecting invalid values.
            if (ItemsReferenceDAO.pickerIndex_UnitMap.ContainsKey(selectedPickerIndex)) {
                // Units are checked only against the map. There is no DAO existence check as there
                // is for categories and caches.
                unit = ItemsReferenceDAO.pickerIndex_UnitMap[selectedPickerIndex];
            }
            
            if(unit != null) {
                    // The name is written through the model and then item is saved, which relies
                    // on the model carrying the change into item.
                    itemDetailModel.Units = unit.Name;
                    App.itemDAO.Save(item);
            }
            
            this.pickerPopup.IsVisible = false;
            enableToolbarItems();
        }

        
        // MARK: Desired 
        private void OnDesiredLayoutClicked(object sender, EventArgs e)
        {
            // The first tap on a hidden zero only reveals the zero and returns without entering
            // edit mode. A second tap opens the editor.
            if (item.DesiredQuantity == 0 && !itemDetailModel.ShowZeroDesiredQuantity) {
                itemDetailModel.ShowZeroDesiredQuantity = true;
                return;
            }
            
            // oldDesired is stored here, but the save path below does not read it.
            oldDesired = item.DesiredQuantity;
            desiredLayout.IsVisible = false;
            desiredEditLayout.IsVisible = true;

            // Focus is deferred to the main thread so it applies after desiredEditLayout becomes
            // visible.
            Device.BeginInvokeOnMainThread(() => {
                desiredEntry.Focus();
                desiredEntry.CursorPosition = desiredEntry.Text.Length;
            });
        }

        private void OnIncrementDesiredClicked(object sender, EventArgs e)
        {
            // There is no upper bound, and the new value is saved at once.
            itemDetailModel.DesiredQuantity += 1;
            OnSaveDesiredClicked(null, null);
        }
        private void OnDecrementDesiredClicked(object sender, EventArgs e)
        {
            // The value never drops below zero; a decrement at zero does nothing and saves
            // nothing.
            if (itemDetailModel.DesiredQuantity > 0) {
                if (itemDetailModel.DesiredQuantity == 1) {
                    // Going from 1 to 0 keeps the zero visible instead of hiding the desired
                    // value.
                    itemDetailModel.ShowZeroDesiredQuantity = true;
                }
                
                itemDetailModel.DesiredQuantity -= 1;
                OnSaveDesiredClicked(null, null);
            }
        }
        
        private void OnSaveDesiredClicked(object sender, EventArgs e)
        {
            // Unlike the on-hand save, there is no item limit or negative check, because the
            // decrement path already stops at zero.
            App.itemDAO.Save(item);

            desiredLayout.IsVisible = true;
            desiredEditLayout.IsVisible = false;
            desiredLayout.ForceLayout();
        }

        private void OnClearDesiredClicked(object sender, EventArgs e)
        {
            // Resets the value to zero and hides it. No save happens here, so the reset is stored
            // the next time item is saved.
            itemDetailModel.DesiredQuantity = 0;
            itemDetailModel.ShowZeroDesiredQuantity = false;
        }
        
        
        // MARK: Expiry Date
        void OnExpiredDateLabelClicked(object sender, EventArgs e)
        {
            // Picker setup and focus run on the main thread. The picker starts at today when there
            // is no expiry date, otherwise at the stored date.
            Device.BeginInvokeOnMainThread(() => {
                if (itemDetailModel.NoExpiredDate) {
                    expiredDatePicker.Date = DateTime.Today;
                } else {
                    expiredDatePicker.Date = itemDetailModel.ExpiredDate;
                }

                expiredDatePicker.Focus();
                // The clear button appears once the user starts choosing a date.
                clearExpiredDateButton.IsVisible = true;
            });
        }
        void OnExpiredDateSelected(Object sender, EventArgs e)
        {
            // Each date selection is saved at once.
            itemDetailModel.ExpiredDate = expiredDatePicker.Date;
            App.itemDAO.Save(item);
        }

        void OnClearExpiredDateClicked(object sender, EventArgs e)
        {
            clearExpiredDateButton.IsVisible = false;
            // ZeroDateTime serves as the no-expiry value throughout this file, including when
            // batches are serialized and summed.
            itemDetailModel.ExpiredDate = ItemDetailModel.ZeroDateTime;
            App.itemDAO.Save(item);
        }
                
        // MARK: Batches
        void OnBatchesToggled(object sender, EventArgs e)
        {
            // Passes the inverse of the switch's current state, so setupBatches decides the
            // direction from it.
            setupBatches(!batchesSwitch.IsToggled);
        }
        private void setupBatches(bool on)
        {
            // When turning on, the setup inside runs only if the switch is still off. A call with
            // true while it is already on, as after adding or editing a batch, skips straight to
            // rebuilding the grid.
            if (on) {
                if (!batchesSwitch.IsToggled) {
                    batchesSwitch.IsToggled = true;

                    if (!batchesWolfyShown) {
                        // The intro notice shows at most once per install. The preference
                        // remembers it across launches, and batchesWolfyShown avoids rereading the
                        // preference on this page.
                        bool gwShown = Preferences.Get("batches-wolfy-shown", false);
                        if (gwShown) {
                            batchesWolfyShown = true;
                        } else {
                            // The notice is configured with no callback, so dismissing it does not
                            // re-enable the toolbar.
                            noticePopup.configure("Batches allows you to record multiple batches of the same item, each with its own quantity, expiration date, and optional label.", null, null);
                            noticePopup.show();
                            Preferences.Set("batches-wolfy-shown", true);
                            batchesWolfyShown = true;
                        }
                    }
                    
                    // Seeds a single batch from the current fields when none exist. For example,
                    // quantity 5 with no expiry becomes "5::", a batch with an empty expiry and
                    // empty label.
                    if (string.IsNullOrEmpty(item.Batches)) {
                        string expires = item.ExpiredDate == ItemDetailModel.ZeroDateTime ? "" : item.ExpiredDate.ToString("yyyy-MM-dd");
                        item.Batches = string.Format("{0}:{1}:", item.Quantity, expires);
                        App.itemDAO.Save(item);
                    }
                    
                    // Animate the hiding of Expiry Date
                    Animation animationToShow = new Animation((d) => grid.RowDefinitions[5].Height = d, 40, 0);
                    // Shrinks row 5 from 40 to 0 over 250 ms in 16 ms steps, hiding the item-level
                    // expiry while batches control it.
                    animationToShow.Commit(grid, "ExpiryDate", 16, 250, Easing.CubicIn);
                }
            } else if (batchesSwitch.IsToggled) {
                // Check if batches other than the initial are empty...
                if (item.Batches.Contains(';')) {
                    // With more than one batch the switch-off is not done here. The shared delete
                    // popup asks for confirmation under this toolbarAction, and the early return
                    // leaves the layout unchanged.
                    toolbarAction = "delete-all-batches";
                    deletePopupLabel.Text = "Turn off batches.\n\nAll your batch quantities will be combined and the item expiry will be set to the earliest of the batches.\n\nAre you sure?";
                    deletePopup.IsVisible = true;

                    return;
                }

                // Move batches to quantity, expires:
                // From the first element only.
                string[] elements = item.Batches.Split(':');
                // With a single batch, its quantity and expiry move back to the item fields. An
                // empty expiry part maps to ZeroDateTime.
                itemDetailModel.Quantity = int.Parse(elements[0]);
                if (string.IsNullOrEmpty(elements[1])) {
                    itemDetailModel.ExpiredDate = ItemDetailModel.ZeroDateTime;
                } else {
                    itemDetailModel.ExpiredDate = DateTime.Parse(elements[1]);
                }
                
                // Then reset batches.
                item.Batches = "";
                // Batches is cleared before saving, so a later switch-on seeds a fresh batch from
                // the item fields.
                App.itemDAO.Save(item);
                
                // Turn off the switch.
                batchesSwitch.IsToggled = false;
                
                // Animate the display of Expiry Date
                Animation animationToShow = new Animation((d) => grid.RowDefinitions[5].Height = d, 0, 40);
                // This reverses the earlier animation and restores the expiry row to 40.
                animationToShow.Commit(grid, "ExpiryDate", 16, 250, Easing.CubicIn);
            }
            
            // While batches are on, the on-hand stepper is hidden and the on-hand field is
            // disabled, because quantity is derived from the batches.
            onHandStepperLayout.IsVisible = !on;
            onHandLayout.IsEnabled = !on;
            // GridLength.Auto sizes the batches row to the grid's content; 0 hides it entirely.
            batchesRowDefinition.Height = on ? GridLength.Auto : 0;
            
            if (on) {
                // Children are cleared on every rebuild, but RowDefinitions are kept and reused;
                // surplus rows are trimmed at the end.
                batchesGrid.Children.Clear();
                batchesGrid.Children.Add(new Label { Text = "Qty", Style = (Style)Application.Current.Resources["ListItemTextStyle"], LineBreakMode = LineBreakMode.NoWrap }, 0, 0);
                batchesGrid.Children.Add(new Label { Text = "Expires", Style = (Style)Application.Current.Resources["ListItemTextStyle"], LineBreakMode = LineBreakMode.NoWrap }, 1, 0);

                // Row 0 holds the headers, so batch n (counting from 0) is drawn in row n + 1.
                string[] batches = item.Batches.Split(';');
                int r = 1;
                foreach (string batch in batches) {
                    // One row for each batch.
                    if (batchesGrid.RowDefinitions.Count <= r) {
                        // A row definition is added only when the existing ones do not reach row
                        // r, so earlier rows are reused across rebuilds.
                        batchesGrid.RowDefinitions.Add(new RowDefinition { Height = GridLength.Auto });
                    }

                    string[] elements = batch.Split(':');
                    // Qty
                    batchesGrid.Children.Add(new Label { Text = elements[0], Style = (Style)Application.Current.Resources["ListItemTextStyle"], FontAttributes = FontAttributes.Bold, LineBreakMode = LineBreakMode.TailTruncation }, 0, r);
                    
                    // Expiry
                    if (!string.IsNullOrEmpty(elements[1])) {
                        // The date text is shown exactly as stored and is colored by
                        // ItemModel.expiryColor. An empty expiry leaves the cell blank.
                        batchesGrid.Children.Add(new Label { Text = elements[1], Style = (Style)Application.Current.Resources["ListItemTextStyle"], TextColor = ItemModel.expiryColor(DateTime.Parse(elements[1]), true), FontAttributes = FontAttributes.Bold, LineBreakMode = LineBreakMode.NoWrap }, 1, r);
                    }
                    
                    // Label
                    batchesGrid.Children.Add(new Label { Text = elements[2], Style = (Style)Application.Current.Resources["ListItemTextStyle"], FontAttributes = FontAttributes.Bold, LineBreakMode = LineBreakMode.NoWrap }, 2, r);
                    
                    //GestureRecognizers are broken, so using this instead.
                    // https://github.com/xamarin/Xamarin.Forms/issues/6685
                    var invisibleTap = new ContentView() ;
                    // batchIndex is a fresh local on each pass, so each tap closure keeps its own
                    // index instead of sharing the changing r.
                    int batchIndex = r-1;
                    invisibleTap.GestureRecognizers.Add(new TapGestureRecognizer() { Command = new Command(() => OnBatchItemTapped(batchIndex))});
                    // The tap target spans columns 0 to 3 over this row only, laid over the three
                    // labels.
                    batchesGrid.Children.Add(invisibleTap, 0, 3, r, r+1);

                    ++r;
                }

                Button button = new Button { Text = "ADD BATCH...", HorizontalOptions = LayoutOptions.StartAndExpand, Style = (Style)Application.Current.Resources["BorderlessButtonStyle"] };
                button.Clicked += OnAddBatchItemTapped;
                // The add button takes the row after the last batch. With two batches, rows 1 and
                // 2 hold batches and row 3 holds the button.
                batchesGrid.Children.Add(button, 0, 3, r, r+1);

                // delete any extra rows
                while(batchesGrid.RowDefinitions.Count > r+1) {
                    // Keeps exactly r + 1 row definitions. In the two-batch example this leaves
                    // four rows, 0 through 3, and drops any left from a longer list.
                    batchesGrid.RowDefinitions.RemoveAt(batchesGrid.RowDefinitions.Count-1);
                }
            }
        }
        void OnBatchItemTapped(int batchIndex)
        {
            // selectedBatchIndex tells OnOkEditBatchClicked which entry to replace.
            selectedBatchIndex = batchIndex;
            batchEditLabel.Text = "Edit Batch";
            
            string[] batches = item.Batches.Split(';');
            // The index is the position within item.Batches split on ';', matching the order the
            // rows were drawn in.
            string[] elements = batches[batchIndex].Split(':');
            batchQuantityLabel.Text = elements[0];
            // The units text comes from unitIndexMap keyed by item.Units; batches have no units of
            // their own.
            batchUnitsLabel.Text = ItemsReferenceDAO.unitIndexMap[item.Units];
            
            // An empty expiry part shows the no-date layout; otherwise the stored date string is
            // displayed.
            noExpiredBatchDateLayout.IsVisible = string.IsNullOrEmpty(elements[1]);
            hasExpiredBatchDateLayout.IsVisible = !string.IsNullOrEmpty(elements[1]);
            expiredBatchDateLabel.Text = elements[1];
            
            batchLabelEntry.Text = elements[2];
            
            okAddBatchButton.IsVisible = false;
            okEditBatchButton.IsVisible = true;
            // can't delete the last batch
            if (batches.Length == 1) {
                deleteBatchButton.IsVisible = false;
            } else {
                deleteBatchButton.IsVisible = true;
            }
            
            batchEditPopup.IsVisible = true;
        }
        void OnAddBatchItemTapped(object sender, EventArgs e)
        {
            batchEditLabel.Text = "Add New Batch";
            
            // A new batch starts at quantity 0 with no expiry and an empty label.
            // OnOkAddBatchClicked stores these values unless they are edited.
            batchQuantityLabel.Text = "0";
            batchUnitsLabel.Text = ItemsReferenceDAO.unitIndexMap[item.Units];
            
            noExpiredBatchDateLayout.IsVisible = true;
            hasExpiredBatchDateLayout.IsVisible = false;
            expiredBatchDateLabel.Text = "";
            
            batchLabelEntry.Text = "";
            
            okAddBatchButton.IsVisible = true;
            okEditBatchButton.IsVisible = false;
            deleteBatchButton.IsVisible = false;
            
            batchEditPopup.IsVisible = true;
        }

        void OnBatchOnHandLayoutClicked(object sender, EventArgs e)
        {
            // The entry is seeded from the label, which holds the popup's working quantity.
            batchOnHandEntry.Text = batchQuantityLabel.Text;

            batchOnHandLayout.IsVisible = false;
            batchOnHandEditLayout.IsVisible = true;

            Device.BeginInvokeOnMainThread(() => {
                batchOnHandEntry.Focus();
                batchOnHandEntry.CursorPosition = batchOnHandEntry.Text.Length;
            });
        }
        void OnBatchOnHandEditLayoutUnfocused(object sender, EventArgs e)
        {
            // A blank entry is ignored, so the label keeps its previous quantity. Other text is
            // copied as typed and must parse as an integer for the stepper buttons and
            // updateItemModelFromBatches.
            if (!string.IsNullOrWhiteSpace(batchOnHandEntry.Text)) {
                batchQuantityLabel.Text = batchOnHandEntry.Text;
            }
            batchOnHandLayout.IsVisible = true;
            batchOnHandEditLayout.IsVisible = false;
            batchOnHandLayout.ForceLayout();
        }

        private void OnIncrementBatchOnHandClicked(object sender, EventArgs e)
        {
            // int.Parse on the label text assumes it holds an integer, which the stepper buttons
            // and the non-blank edits above keep true.
            int quantity = int.Parse(batchQuantityLabel.Text);
            batchQuantityLabel.Text = (quantity + 1).ToString();
            batchOnHandEntry.Text = batchQuantityLabel.Text;
        }

        private void OnDecrementBatchOnHandClicked(object sender, EventArgs e)
        {
            int quantity = int.Parse(batchQuantityLabel.Text);
            // The batch quantity never drops below 0 through this button.
            if (quantity > 0) {
                batchQuantityLabel.Text = (quantity - 1).ToString();
                batchOnHandEntry.Text = batchQuantityLabel.Text;
            }
        }

        void OnExpiredBatchDateLabelClicked(object sender, EventArgs e)
        {
            Device.BeginInvokeOnMainThread(() => {
                if (string.IsNullOrEmpty(expiredBatchDateLabel.Text)) {
                    expiredBatchDatePicker.Date = DateTime.Today;
                } else {
                    // The label is parsed back to a date; it only ever holds the yyyy-MM-dd form
                    // written below or taken from a stored batch.
                    expiredBatchDatePicker.Date = DateTime.Parse(expiredBatchDateLabel.Text);
                }
                // Writing the label right away records a date even if the picker is closed without
                // a change.
                expiredBatchDateLabel.Text = expiredBatchDatePicker.Date.ToString("yyyy-MM-dd");
                
                noExpiredBatchDateLayout.IsVisible = false;
                hasExpiredBatchDateLayout.IsVisible = true;
                expiredBatchDatePicker.Focus();
                clearExpiredBatchDateButton.IsVisible = true;
            });
        }
        void OnExpiredBatchDateSelected(Object sender, EventArgs e)
        {
            // The label is the only place the chosen date is kept until OK writes it into
            // item.Batches.
            expiredBatchDateLabel.Text = expiredBatchDatePicker.Date.ToString("yyyy-MM-dd");
        }
        void OnClearExpiredBatchDateClicked(object sender, EventArgs e)
        {
            Device.BeginInvokeOnMainThread(() => {
                clearExpiredBatchDateButton.IsVisible = false;
                noExpiredBatchDateLayout.IsVisible = true;
                hasExpiredBatchDateLayout.IsVisible = false;
                // An empty label means no expiry; it becomes the empty middle part of the batch
                // entry.
                expiredBatchDateLabel.Text = "";
            });
        }

        private void OnOkAddBatchClicked(object sender, EventArgs e)
        {
            // replace any : or ; in the label
            string label = batchLabelEntry.Text.Replace(':', ' ').Replace(';', ' ');
            // Colons and semicolons are replaced first because they delimit the fields and
            // entries. The new entry is appended after ';', which relies on Batches already
            // holding the seed entry.
            item.Batches = item.Batches + ";" + batchQuantityLabel.Text + ":" + expiredBatchDateLabel.Text + ":" + label;
            
            // Recomputes the item's quantity and expiry from all batches, including the new one,
            // before saving.
            updateItemModelFromBatches();
            
            App.itemDAO.Save(item);
            // The switch is already on, so this call only redraws the grid and the popup's row
            // list.
            setupBatches(true);
            
            this.batchEditPopup.IsVisible = false;
        }
        private void OnOkEditBatchClicked(object sender, EventArgs e)
        {
            string[] batches = item.Batches.Split(';');

            // replace any : or ; in the label
            string label = batchLabelEntry.Text.Replace(':', ' ').Replace(';', ' ');
            // Rebuilds the entry at the index stored by OnBatchItemTapped; the other entries are
            // joined back unchanged.
            batches[selectedBatchIndex] = batchQuantityLabel.Text + ":" + expiredBatchDateLabel.Text + ":" + label;
            item.Batches = String.Join(";", batches);
            
            updateItemModelFromBatches();
            
            App.itemDAO.Save(item);
            setupBatches(true);
            
            this.batchEditPopup.IsVisible = false;
        }
        private void updateItemModelFromBatches()
        {
            // The sum of all batch quantities becomes the item quantity. For example, "3::;2::x"
            // gives 5, with no expiry.
            int quantity = 0;
            DateTime expires = ItemDetailModel.ZeroDateTime;
            string[] batches = item.Batches.Split(';');
            foreach (string batch in batches) {
                string[] elements = batch.Split(':');
                quantity += int.Parse(elements[0]);
                
                if (!string.IsNullOrEmpty(elements[1])) {
                    DateTime dt = DateTime.Parse(elements[1]);
                    // ZeroDateTime means no date yet, so the first non-empty expiry is taken.
                    // After that only an earlier date replaces it, which leaves the earliest batch
                    // expiry.
                    if (expires == ItemDetailModel.ZeroDateTime) {
                        expires = dt;
                    } else if (dt < expires) {
                        expires = dt;
                    }
                }
            }
            
            itemDetailModel.Quantity = quantity;
            // With no dated batches this stays ZeroDateTime, so the item shows no expiry.
            itemDetailModel.ExpiredDate = expires;
        }

        void OnDeleteBatchClicked(object sender, EventArgs e)
        {
            // toolbarAction is set so the shared delete confirmation can tell this case apart from
            // delete-all-batches.
            toolbarAction = "delete-batch";
            deletePopupLabel.Text = "Delete this batch.\n\nAre you sure?";
            deletePopup.IsVisible = true;
        }

        void OnCancelEditBatchClicked(object sender, EventArgs e)
        {
            // Closing discards the popup's edits, since item.Batches is changed only by the OK
            // handlers.
            this.batchEditPopup.IsVisible = false;
        }

        
        // MARK: Notes
        void OnNotesLabelClicked(object sender, EventArgs e)
        {
            // The read-only notes view and the editor are swapped; OnNotesCompleted reverses the
            // swap.
            notesScrollview.IsVisible = false;
            notesEditor.IsVisible = true;

            // write-editor needs to be on UI thread
            Device.BeginInvokeOnMainThread(() => {
                // Focusing inside BeginInvokeOnMainThread also lets the editor become visible
                // before it takes focus.
                notesEditor.Focus();
            });
        }
        void OnNotesCompleted(object sender, EventArgs e)
        {
            Debug.WriteLine("OnNotesCompleted");
            // Notes are saved only on completion, not on every keystroke.
            App.itemDAO.Save(item);

            notesScrollview.IsVisible = true;
            notesEditor.IsVisible = false;
            notesScrollview.ForceLayout();
        }

        
        // MARK: Misc
        private void enableToolbarItems()
        {
            // Reverses disableToolbarItems, which the picker and purchase paths call before
            // opening their popups.
            this.deleteToolbarItem.IsEnabled = true;
            this.duplicateToolbarItem.IsEnabled = true;
        }
        
    }
}

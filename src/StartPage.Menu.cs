/*
 * Drives the start page's menu popup, the Unlimited purchase and restore flow, inventory import,
 * the redo and add survey prompts, and a persisted state machine for the onboarding mascot. Popups
 * are overlays switched with IsVisible. While a modal popup is open the menu toolbar item is
 * disabled, and each way out re-enables it, either directly or by passing enableToolbarItems to
 * noticePopup.configure. Import and purchase are linked through pendingImport: an import refused
 * for exceeding the free limit sets it, and a successful restore replays that import. Billing
 * calls and file parsing run inside Task.Run, and their results are then applied to the page's
 * controls.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;
using Xamarin.Essentials;
using Xamarin.Forms;
using Xamarin.Forms.Xaml;
using ZXing;
using ZXing.Net.Mobile.Forms;
using Plugin.InAppBilling;
using System.Diagnostics;
using Plugin.StoreReview;
using System.IO;

namespace Inventory {
	public partial class StartPage : ContentPage {

		/// <summary>
		/// Restores the Unlimited purchase and turns the integer returned by CheckItemPurchase into
		/// a notice. The processing overlay is shown before the network check, so every branch
		/// below must hide it again.
		/// </summary>
		private async void OnRestorePurchaseClicked (object sender, EventArgs e) {
			purchasePopup.IsVisible = false;
			if(DeviceInfo.Platform == DevicePlatform.iOS) {
                processingLabel.Text = "Communicating with App Store...";
            }
            else {
                processingLabel.Text = "Communicating with Google Play...";
            }
            processingSpinner.IsEnabled = true;
            processingPopup.IsVisible = true;

			if(Connectivity.NetworkAccess == NetworkAccess.Internet) {
				// Codes handled here: 1 unlocks, 2 is not purchased, 3 is pending, 4 and 6 are
				// failures with their own messages, and any other value just closes the overlay.
				int code = await CheckItemPurchase(UNLIMITED_PRODUCT_ID);
				if (code == 1) {
					Preferences.Set ("unlimited-purchased", true);
					// An import that was blocked by the free limit is replayed now that Unlimited
					// is set in Preferences; otherwise the page is rebuilt to show the unlocked
					// state.
					if(pendingImport) {
						OnYesImportClicked (null, null);
					}
					else {
						setupUi();
					}
					pendingImport = false;

                    processingSpinner.IsEnabled = false;
                    processingPopup.IsVisible = false;
					noticePopup.configure ("Thanks for purchasing Inventory Wolf Unlimited!", null, enableToolbarItems);
					noticePopup.show ();

					MessagingCenter.Send<UnlimitedPurchasedMessage>(new UnlimitedPurchasedMessage(), "UnlimitedPurchasedMessage");
				}
				else if(pendingImport) {
                    pendingImport = false;
				}

				if(code == 2) {
                    processingSpinner.IsEnabled = false;
                    processingPopup.IsVisible = false;
					noticePopup.configure ("Our records indicate that you have not purchased Unlimited.", null, enableToolbarItems);
					noticePopup.show ();
				}
				else if (code == 4) {
                    processingSpinner.IsEnabled = false;
                    processingPopup.IsVisible = false;
					string warningMessage = "Could not purchase Unlimited at this time. Try again later.";
					if(DeviceInfo.Platform == DevicePlatform.iOS) {
                        warningMessage += "\n\nNote: If your purchase was interrupted by a payment method update, or new Terms and Conditions update, try Restoring your purchase.";
                    }
					noticePopup.configure (warningMessage, null, enableToolbarItems);
					noticePopup.show ();
				}
				else if(code == 6) {
                    processingSpinner.IsEnabled = false;
                    processingPopup.IsVisible = false;
					noticePopup.configure ("Could not purchase Unlimited at this time. There was a problem with your payment method.", null, enableToolbarItems);
					noticePopup.show ();
				}
				else if(code == 3) {
                    processingSpinner.IsEnabled = false;
                    processingPopup.IsVisible = false;
					noticePopup.configure ("Once you've completed your pending purchase, return and choose RESTORE PURCHASE to unlock Unlimited.\n\nYou must restore your purchase within 3 days, or it will be cancelled/refunded.", null, enableToolbarItems);
					noticePopup.show ();
				}
                else {
                    processingSpinner.IsEnabled = false;
                    processingPopup.IsVisible = false;
					enableToolbarItems ();
				}
			} 
			else {
                pendingImport = false;
                processingSpinner.IsEnabled = false;
				processingPopup.IsVisible = false;
				noticePopup.configure ("Please enable your Internet and try again.", null, enableToolbarItems);
				noticePopup.show();
			}
		}

		private void OnCancelPurchaseClicked (object sender, EventArgs e) {
			pendingImport = false;
			purchasePopup.IsVisible = false;
			enableToolbarItems();
		}

		/// <summary>
		/// Only the toolbar item whose text is "Menu" is handled, and each click toggles the menu
		/// popup.
		/// </summary>
		private void OnClickAsync (object sender, EventArgs eventArgs) {
			ToolbarItem t = sender as ToolbarItem;
			if(t.Text.Equals("Menu")) {
				// The purchase flag is refreshed from Preferences only when the menu is about to
				// open. Once it is true the check is skipped, and from then on the Rate item stays
				// shown and Buy stays hidden.
				if(!menuPopup.IsVisible && !unlimitedPurchased) {
					if(Preferences.Get("unlimited-purchased", false)) {
						unlimitedPurchased = true;
					}
					buyUnlimitedMenuItem.IsVisible = !unlimitedPurchased;
					rateMenuItem.IsVisible = unlimitedPurchased;
				}
				menuPopup.IsVisible = !menuPopup.IsVisible;
			}
		}

		private void OnCancelMenu (object sender, EventArgs e) {
			menuPopup.IsVisible = false;
		}

		/// <summary>
		/// Redo and Add share redoPopup; each sets its own label and shows only its own confirm
		/// button, so the Yes handler that runs matches the prompt shown.
		/// </summary>
		private void OnRedo(object sender, EventArgs e) {
            redoLabel.Text = "Completing this survey will replace your current inventory with a recommended target inventory, based on your answers.\n\nContinue?";
            yesRedoButton.IsVisible = true;
            yesAddButton.IsVisible = false;
            menuPopup.IsVisible = false;
            redoPopup.IsVisible = true;
            menuToolbarItem.IsEnabled = false;
		}

        private void OnYesRedoClicked(object sender, EventArgs e) {
            // Replacing MainPage leaves this page entirely; the popup and toolbar are still reset
            // afterwards.
            App.Current.MainPage = new OnboardWelcomePage();
            redoPopup.IsVisible = false;
            menuToolbarItem.IsEnabled = true;
        }

        private void OnCancelRedoClicked(object sender, EventArgs e) {
            redoPopup.IsVisible = false;
            menuToolbarItem.IsEnabled = true;
        }

		private void OnAdd(object sender, EventArgs e) {
            redoLabel.Text = "Add additional caches of recommended items to your inventory.\n\nContinue?";
            yesRedoButton.IsVisible = false;
            yesAddButton.IsVisible = true;
            menuPopup.IsVisible = false;
            redoPopup.IsVisible = true;
            menuToolbarItem.IsEnabled = false;
        }

        private void OnYesAddClicked(object sender, EventArgs e) {
            Dictionary<string, object> apiResultsDict = new Dictionary<string, object>();
            // Starts the add flow with an empty results dictionary and the value 1.
            App.Current.MainPage = new OnboardDisastersPage(apiResultsDict, 1);
            redoPopup.IsVisible = false;
            menuToolbarItem.IsEnabled = true;
        }

        private void OnSettings(object sender, EventArgs e) {
			menuPopup.IsVisible = false;
			Navigation.PushAsync (new ToolsPage (false));
		}

		private void OnBuyUnlimited(object sender, EventArgs eventArgs) {
			menuPopup.IsVisible = false;
            purchasePopupLabel.Text = "Upgrading to the unlmited version of Inventory Wolf gets you";
            featuresListScrollView.IsVisible = true;
			purchasePopup.IsVisible = true;
			menuToolbarItem.IsEnabled = false;
		}

		private void OnAbout(object sender, EventArgs eventArgs) {
			menuPopup.IsVisible = false;
            IAppVersion version = DependencyService.Get<IAppVersion>();
            // Version and build strings come from the platform implementation of IAppVersion
            // registered with DependencyService.
            versionLabel.Text = String.Format("Version {0} (build {1})", version.GetVersion(), version.GetBuild());
			aboutPopup.IsVisible = true;
			menuToolbarItem.IsEnabled = false;
		}

		private void OnAboutOkClicked (object sender, EventArgs eventArgs) {
			aboutPopup.IsVisible = false;
			menuToolbarItem.IsEnabled = true;
		}

        private void OnPrivacyClicked(object sender, EventArgs eventArgs) {
            Launcher.OpenAsync(new Uri("https://www.pantryguard.example/privacy-policy/"));
        }

		/// <summary>
		/// appId stays empty on platforms other than iOS and Android, so the Length check skips
		/// opening a review page there.
		/// </summary>
		private void OnRate(object sender, EventArgs e) {
			menuPopup.IsVisible = false;
			string appId = "";
            if (DeviceInfo.Platform == DevicePlatform.iOS) {
				appId = "YOUR_APP_STORE_ID";
			}
			else if(DeviceInfo.Platform == DevicePlatform.Android) {
				appId = "YOUR_ANDROID_PACKAGE_NAME";
            }

            if(appId.Length > 0) {
                CrossStoreReview.Current.OpenStoreReviewPage(appId);
            }
		}

		private void OnHideWolfyClicked (object sender, EventArgs e) {
			advanceWolfyFSM (StartPage.WOLFY_HIDE);
			summaryWolfyLayout.IsVisible = false;
		}

		/// <summary>
		/// Controls are disabled and dimmed while ExpiryNotifications.Update is awaited, then
		/// restored. Offline, only a notice is shown and nothing is enabled.
		/// </summary>
		private async void OnOkNotifications (object sender, EventArgs e) {
            if(Connectivity.NetworkAccess == NetworkAccess.Internet) {
                notificationsLayout.IsEnabled = false;
                notificationsButtonsLayout.Opacity = 0.5;
                notificationsLabel.Text = "Activating...";
                notificationsSpinner.IsEnabled = true;
                ExpiryNotifications.Enable (true);
                await ExpiryNotifications.Update (false);
                notificationsSpinner.IsEnabled = false;
                notificationsButtonsLayout.Opacity = 1;
                notificationsLayout.IsEnabled = true;
            }
			else {
				noticePopup.configure ("Please enable your Internet and try again.", null, null);
				noticePopup.show();
			}
		}

		private void OnLaterNotifications (object sender, EventArgs e) {
			// Persisting the flag keeps the offer hidden after this session, not just for the
			// current layout.
			Preferences.Set ("hide-notifications-offer", true);

			notificationsLayout.IsVisible = false;
		}

		private void OnOkSync (object sender, EventArgs e) {
			Preferences.Set ("hide-sync-offer", true);
			Navigation.PushAsync (new ToolsPage (true));
			syncLayout.IsVisible = false;
		}

		private void OnLaterSync (object sender, EventArgs e) {
			Preferences.Set ("hide-sync-offer", true);
			syncLayout.IsVisible = false;
		}

		private void OnMoreExpiringClicked (object sender, EventArgs e) {
			App.Instance.mainTabbedPageInstance.setCurrentPage (3, 1);
		}

		/// <summary>
		/// Looks up the Unlimited product off the UI thread and writes its price into both buy
		/// buttons as currency code, a space and the localized price. If the lookup returns null,
		/// the buttons keep their existing text.
		/// </summary>
		async void setPurchasePrice() {
			InAppBillingProduct productInfo = null;
			await Task.Run(async () => {
               InAppBillingProduct temp = await getProductDetails(UNLIMITED_PRODUCT_ID).ConfigureAwait(false);
               productInfo = temp;
			});

			if (productInfo != null) {
                PriceText = productInfo.CurrencyCode + " " + productInfo.LocalizedPrice;
                // The button text is set through MainThread because this point may be reached off
                // the UI thread after the Task.Run await.
                MainThread.BeginInvokeOnMainThread(() => {
                    buyButton.Text = "BUY UNLIMITED - " + PriceText;
                    importBuyButton.Text = "BUY UNLIMITED - " + PriceText;
                });
                Debug.WriteLine("StartPage.setPurchasePrice: " + PriceText);
            }
		}

        /// <summary>
        /// Connects to the billing service, fetches the product info for one id and returns the
        /// first entry. A failed connection and any exception both return null.
        /// </summary>
        private async Task<InAppBillingProduct> getProductDetails(string productId) {
			var billing = CrossInAppBilling.Current;
			try {
				var productIds = new string[] { productId };
				var connected = await billing.ConnectAsync(true);
				if (!connected) {
                    return null;
				}

				var itemsToBuy = await billing.GetProductInfoAsync(ItemType.InAppPurchase, productIds);

                // First throws on an empty result; the general catch turns that into null.
                return itemsToBuy.First();
			}
			catch (InAppBillingPurchaseException purchaseEx) {
				Debug.WriteLine("StartPage.getProductDetails Error1: " + purchaseEx);
			}
			catch (Exception ex) {
				Debug.WriteLine("StartPage.getProductDetails Error2: " + ex);
			}
			finally { await billing.DisconnectAsync(); }
            return null;
        }

        /// <summary>
        /// Same check as a restore, but with the second argument set to true; callers get the same
        /// integer codes.
        /// </summary>
        public static async Task<int> PurchaseItem (string productId) {
            return await CheckItemPurchase(productId, true);
        }

		/// <summary>
		/// Parses the inventory file at sentInventoryFilepath on a worker thread.
		/// loadDataFromString returns a code and a message: 1 means the free item limit was
		/// exceeded, 2 means an error, and any other value means success.
		/// </summary>
		private async void OnYesImportClicked (object sender, EventArgs e) {
			importPopup.IsVisible = false;
			
			processingLabel.Text = "Importing...";
			processingPopup.IsVisible = true;
			processingSpinner.IsEnabled = true;

			// Starts at 2 so that, unless the worker assigns another code, the user sees the error
			// notice.
			int resultCode = 2;
			string resultMessage = "";
			await Task.Run(async () => {
                var temp = await loadDataFromString(File.ReadAllText(sentInventoryFilepath)).ConfigureAwait(false);
                resultCode = temp.Item1;
                resultMessage = temp.Item2;
			});

			processingSpinner.IsEnabled = false;
			processingPopup.IsVisible = false;
			if(resultCode == 1) { //max items exceeded
				// Marks the import as waiting for a purchase; a successful restore calls this
				// handler again with pendingImport still true.
				pendingImport = true;
				purchasePopupLabel.Text = "Unable to import inventory.\n\nOn-hand items exceeds maximum for this free, limited version.\n\nBUY or RESTORE to complete the import.";
				featuresListScrollView.IsVisible = false;
				// The feature list is hidden so the purchase popup shows only the import
				// explanation, unlike the menu's Buy path.
				purchasePopup.IsVisible = true;
				menuToolbarItem.IsEnabled = false;
			}
			else if(resultCode == 2) {
				String importMessage = "Error importing inventory.";
				if(resultMessage.Length > 0) {
					importMessage += "\n\n" + resultMessage;
				}
				importMessage += "\n\nSee support.pantryguard.example for import help.";
				noticePopup.configure (importMessage, null, null);
				noticePopup.show();
			}
			else {
                setupUi();
				noticePopup.configure ("Import complete.", null, null);
				noticePopup.show ();
			}
		}

		private void OnCancelImportClicked (object sender, EventArgs e) {
			importPopup.IsVisible = false;
		}

		/// <summary>
		/// Advances the persisted mascot state by one action. The transition table is static and is
		/// built on the first call only. Example: from WOLFY_ONBOARD_COMPLETE, action WOLFY_HIDE
		/// moves to WOLFY_HIDE_WOLFY, and a later WOLFY_FINISH moves back to
		/// WOLFY_ONBOARD_COMPLETE.
		/// </summary>
		public static void advanceWolfyFSM(int action) {
			if (wolfyFSM == null) {
				wolfyFSM = new Dictionary<int, Dictionary<int, int>> ();
				wolfyFSM [StartPage.WOLFY_ONBOARD] = new Dictionary<int, int> ();
				wolfyFSM [StartPage.WOLFY_ONBOARD][StartPage.WOLFY_FINISH] = StartPage.WOLFY_ONBOARD_COMPLETE;
				wolfyFSM [StartPage.WOLFY_ONBOARD][StartPage.WOLFY_CANCEL] = StartPage.WOLFY_SKIPPED_ONBOARD;

				wolfyFSM [StartPage.WOLFY_ONBOARD_COMPLETE] = new Dictionary<int, int> ();
				wolfyFSM [StartPage.WOLFY_ONBOARD_COMPLETE] [StartPage.WOLFY_FINISH] = StartPage.WOLFY_ONBOARD_COMPLETE;
				wolfyFSM [StartPage.WOLFY_ONBOARD_COMPLETE] [StartPage.WOLFY_HIDE] = StartPage.WOLFY_HIDE_WOLFY;

				wolfyFSM [StartPage.WOLFY_HIDE_WOLFY] = new Dictionary<int, int> ();
				wolfyFSM [StartPage.WOLFY_HIDE_WOLFY] [StartPage.WOLFY_FINISH] = StartPage.WOLFY_ONBOARD_COMPLETE;

				wolfyFSM [StartPage.WOLFY_SKIPPED_ONBOARD] = new Dictionary<int, int> ();
				wolfyFSM [StartPage.WOLFY_SKIPPED_ONBOARD] [StartPage.WOLFY_FINISH] = StartPage.WOLFY_ONBOARD_COMPLETE;
				wolfyFSM [StartPage.WOLFY_SKIPPED_ONBOARD] [StartPage.WOLFY_HIDE] = StartPage.WOLFY_HIDE_WOLFY2;

				wolfyFSM [StartPage.WOLFY_HIDE_WOLFY2] = new Dictionary<int, int> ();
				wolfyFSM [StartPage.WOLFY_HIDE_WOLFY2] [StartPage.WOLFY_FINISH] = StartPage.WOLFY_ONBOARD_COMPLETE;
			}

			// The state is read from Preferences on each call, with 0 as the default when nothing
			// is stored yet.
			int state = Preferences.Get ("wolfy-startpage-state", 0);
			// An action with no entry for the current state is ignored, and the stored state stays
			// unchanged.
			if (wolfyFSM[state].ContainsKey(action)) {
				state = wolfyFSM[state][action];

				Preferences.Set ("wolfy-startpage-state", state);
			}
		}
	}
}

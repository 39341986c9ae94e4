/*
 * Handles buying the unlimited upgrade through the platform store. The click handler shows a
 * processing popup, checks for internet and awaits PurchaseItem. It then maps the integer result
 * code to a notice, and on success stores the unlock and resumes a waiting import.
 * CheckItemPurchase connects to the billing plugin and looks for an existing purchase of the
 * product, or in purchase mode starts one. It acknowledges purchased items and reports everything
 * as one integer code, disconnecting on every path. The file also holds a web-view binding model
 * and the payload type for sync status broadcasts.
 */
using System;
using System.ComponentModel;
using System.Threading.Tasks;
using System.Linq;
using System.Net;
using System.Runtime.CompilerServices;

using Xamarin.Forms;
using Xamarin.Forms.Xaml;
using Xamarin.Essentials;

using Plugin.InAppBilling;
using System.Diagnostics;
using Net = Xamarin.Essentials.NetworkAccess;

namespace Inventory
{
    public partial class StartPage : ContentPage
    {
        public static string PriceText = "";
        /// <summary>
        /// Values 0 to 4 form one set, and WOLFY_FINISH, WOLFY_CANCEL and WOLFY_HIDE restart at 0,
        /// so equal numbers from the two sets cannot be told apart; compare a value only against
        /// constants of its own set.
        /// </summary>
        public static int WOLFY_ONBOARD = 0;
        public static int WOLFY_ONBOARD_COMPLETE = 1;
        public static int WOLFY_SKIPPED_ONBOARD = 2;
        public static int WOLFY_HIDE_WOLFY = 3;
        public static int WOLFY_HIDE_WOLFY2 = 4;
        public static int WOLFY_FINISH = 0;
        public static int WOLFY_CANCEL = 1;
        public static int WOLFY_HIDE = 2;

        /// <summary>
        /// Hides the offer popup and shows a store-specific processing popup first, so the user
        /// sees progress while the await runs; every branch below hides that popup again.
        /// </summary>
        private async void buyUnlimitedClicked(object sender, EventArgs e)
        {
            purchasePopup.IsVisible = false;
            if (DeviceInfo.Platform == DevicePlatform.iOS)
            {
                processingLabel.Text = "Communicating with App Store...";
            }
            else
            {
                processingLabel.Text = "Communicating with Google Play...";
            }

            processingSpinner.IsEnabled = true;
            processingPopup.IsVisible = true;
            if (Connectivity.NetworkAccess == Net.Internet)
            {
                // Codes handled below: 1 success, 4 failure, 6 payment method problem, 3 pending;
                // any other code only closes the spinner.
                var purchaseResult = await PurchaseItem(UNLIMITED_PRODUCT_ID);
                if (purchaseResult == 1)
                {
                    // Persists the unlock under this key so it survives restarts; other
                    // subscribers learn of it through the UnlimitedPurchasedMessage sent at the
                    // end of this block.
                    Preferences.Set("unlimited-purchased", true);

                    // An import that was waiting on the purchase resumes by calling the Yes
                    // handler directly with null sender and args; otherwise the UI is rebuilt for
                    // the unlocked state.
                    if (pendingImport == true)
                    {
                        this.OnYesImportClicked(null, null);
                    }
                    else
                    {
                        this.setupUi();
                    }
                    pendingImport = false;

                    processingSpinner.IsEnabled = false;
                    processingPopup.IsVisible = false;
                    noticePopup.configure("Thanks for purchasing Inventory Wolf Unlimited!", null, this.enableToolbarItems);
                    noticePopup.show();

                    MessagingCenter.Send(new UnlimitedPurchasedMessage(), "UnlimitedPurchasedMessage");
                }
                // Cleared for every store outcome, so a waiting import is dropped unless the
                // purchase succeeded above.
                pendingImport = false;

                // This chain also runs after the success block; for code 1 none of 4, 6 or 3
                // match, so it ends in the final else.
                if (purchaseResult == 4)
                {
                    processingSpinner.IsEnabled = false;
                    processingPopup.IsVisible = false;
                    string purchaseMessage = "Could not purchase Unlimited at this time. Try again later.";
                    if (DeviceInfo.Platform == DevicePlatform.iOS)
                    {
                        // On iOS an interrupted purchase may already be complete in the store, so
                        // the notice points the user to Restore.
                        purchaseMessage = purchaseMessage + "\n\nNote: If your purchase was interrupted by a payment method update, or new Terms and Conditions update, try Restoring your purchase.";
                    }
                    noticePopup.configure(purchaseMessage, null, this.enableToolbarItems);
                    noticePopup.show();
                }
                else if (purchaseResult == 6)
                {
                    processingSpinner.IsEnabled = false;
                    processingPopup.IsVisible = false;
                    noticePopup.configure("Could not purchase Unlimited at this time. There was a problem with your payment method.", null, this.enableToolbarItems);
                    noticePopup.show();
                }
                else if (purchaseResult == 3)
                {
                    processingSpinner.IsEnabled = false;
                    processingPopup.IsVisible = false;
                    // A pending payment is not unlocked now; the user must come back and restore
                    // once the store completes it.
                    noticePopup.configure("Once you've completed your pending purchase, return and choose RESTORE PURCHASE to unlock Unlimited.\n\nYou must restore your purchase within 3 days, or it will be cancelled/refunded.", null, this.enableToolbarItems);
                    noticePopup.show();
                }
                else
                {
                    // Reached for codes 1, 2, 5 and any other value; toolbar items are re-enabled
                    // here without a notice of their own.
                    processingSpinner.IsEnabled = false;
                    processingPopup.IsVisible = false;
                    this.enableToolbarItems();
                }

            }
            else
            {
                // Offline: the store is never contacted and a waiting import is dropped.
                pendingImport = false;
                processingSpinner.IsEnabled = false;
                processingPopup.IsVisible = false;
                noticePopup.configure("Please enable your Internet and try again.", null, this.enableToolbarItems);
                noticePopup.show();
            }
        }

        /// <summary>
        /// Returns 1 owned or just purchased, 2 not owned or not completed, 3 payment pending, 4
        /// not connected or failed, 5 cancelled or restore failed, 6 payment method not allowed or
        /// invalid. With purchaseMode false it only checks; with true it starts a store purchase
        /// unless one is already in the Purchased state.
        /// </summary>
        public static async Task<int> CheckItemPurchase(string productId, bool purchaseMode = false)
        {
            // Every branch assigns result only after its awaits, so any exception not mapped in
            // the catch blocks leaves this 4.
            int result = 4;
            InAppBillingPurchase purchaseObject = null;

            var billing = CrossInAppBilling.Current;
            try
            {
                var connected = await billing.ConnectAsync();
                if (!connected)
                {
                    result = 4;
                }
                else
                {
                    var purchases = await billing.GetPurchasesAsync(ItemType.InAppPurchase);
                    // A null purchase list is treated the same as the product not being in it.
                    if (purchases != null && purchases.Any(p => p.ProductId == productId))
                    {
                        var purchase = purchases.FirstOrDefault(p => p.ProductId == productId);
                        if (purchase != null)
                        {
                            if (purchase.State == Plugin.InAppBilling.PurchaseState.Purchased)
                            {
                                // Purchased items are acknowledged before reporting 1, both for
                                // existing and new purchases.
                                if (!purchase.IsAcknowledged)
                                {
                                    await billing.AcknowledgePurchaseAsync(purchase.PurchaseToken);
                                }
                                result = 1;
                            }
                            else if (purchase.State == PurchaseState.PaymentPending && !purchaseMode)
                            {
                                // Pending is reported as 3 only when checking; in purchase mode a
                                // pending record falls through to a fresh purchase below.
                                result = 3;
                            }
                            else if (!purchaseMode)
                            {
                                // Check-only mode with a record in any other non-purchased state
                                // reports 2.
                                result = 2;
                            }
                            else
                            {
                                // Purchase mode with an existing record that is not Purchased, for
                                // example pending, starts a new store purchase.
                                purchaseObject = await billing.PurchaseAsync(productId, ItemType.InAppPurchase);
                                if (purchaseObject != null)
                                {
                                    if (purchaseObject.State == Plugin.InAppBilling.PurchaseState.Purchased)
                                    {
                                        if (!purchaseObject.IsAcknowledged)
                                        {
                                            await billing.AcknowledgePurchaseAsync(purchaseObject.PurchaseToken);
                                        }
                                        result = 1;
                                    }
                                    else if (purchaseObject.State == PurchaseState.PaymentPending)
                                    {
                                        result = 3;
                                    }
                                    else
                                    {
                                        result = 2;
                                    }
                                }
                                else
                                {
                                    result = 4;
                                }
                            }
                        }
                    }
                    else if (purchaseMode)
                    {
                        // Purchase mode with no record of the product: a first purchase.
                        purchaseObject = await billing.PurchaseAsync(productId, ItemType.InAppPurchase);
                        if (purchaseObject != null)
                        {
                            if (purchaseObject.State == Plugin.InAppBilling.PurchaseState.Purchased)
                            {
                                if (!purchaseObject.IsAcknowledged)
                                {
                                    await billing.AcknowledgePurchaseAsync(purchaseObject.PurchaseToken);
                                }
                                result = 1;
                            }
                            else if (purchaseObject.State == PurchaseState.PaymentPending)
                            {
                                result = 3;
                            }
                            else
                            {
                                result = 2;
                            }
                        }
                        else
                        {
                            // A null result from the store purchase counts as a failure, code 4.
                            result = 4;
                        }
                    }
                    else
                    {
                        // Check-only mode and the product was never bought: code 2.
                        result = 2;
                    }
                }
            }
            catch (InAppBillingPurchaseException purchaseEx)
            {
                Debug.WriteLine("StartPage.CheckItemPurchase error1: " + purchaseEx);
                // Cancelled and restore-failed both map to 5; payment errors to 6; any other
                // purchase error keeps 4.
                if (purchaseEx.PurchaseError == PurchaseError.UserCancelled || purchaseEx.PurchaseError == PurchaseError.RestoreFailed)
                {
                    result = 5;
                }
                else if (purchaseEx.PurchaseError == PurchaseError.PaymentNotAllowed || purchaseEx.PurchaseError == PurchaseError.PaymentInvalid)
                {
                    result = 6;
                }
            }
            catch (Exception ex)
            {
                Debug.WriteLine("StartPage.CheckItemPurchase error2: " + ex);
            }
            finally
            {
                // Runs after success and after caught exceptions, so the billing connection is
                // closed on every path.
                await billing.DisconnectAsync();
            }

            return result;
        }
    }

    /// <summary>
    /// Exposes a URL both as a string and as a web view source, raising change notifications for
    /// both when Url is set.
    /// </summary>
    public class WebViewModel : INotifyPropertyChanged
    {
        /// <summary>
        /// Writing this public field directly skips both notifications; only the Url setter raises
        /// them.
        /// </summary>
        public string _url;
        public UrlWebViewSource WebViewSource
        {
            get
            {
                // A new UrlWebViewSource is built on every read, so a binding gets a fresh source
                // object after each change notification.
                return new UrlWebViewSource { Url = _url };
            }
        }

        public event PropertyChangedEventHandler PropertyChanged;
        public string Url
        {
            get { return _url; }
            set
            {
                _url = value;
                NotifyPropertyChanged();
                // Raised by name because WebViewSource has no setter; without it bindings to the
                // source would not refresh when Url changes.
                NotifyPropertyChanged("WebViewSource");
            }
        }
        /// <summary>
        /// CallerMemberName fills in "Url" when called from the Url setter with no argument.
        /// </summary>
        private void NotifyPropertyChanged([CallerMemberName] string propertyName = "")
        {
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }
    }

    /// <summary>
    /// Payload that SyncUtils.SendStatus broadcasts under SYNC_STATUS_MESSAGE.
    /// </summary>
    public class SyncStatusMessage
    {
        public const string SYNC_STATUS_MESSAGE = "SyncStatusMessage";
        /// <summary>
        /// One of the SyncUtils STATUS_ codes.
        /// </summary>
        public int Status;
        public string Message;
        /// <summary>
        /// DateTime.MinValue when no sync has been recorded in preferences.
        /// </summary>
        public DateTime LastSync;
    }
}

/*
 * Runs the purchase of the unlimited unlock from the item detail page and turns the store's result
 * code into UI state. The handler hides the purchase offer, shows a processing popup, checks for
 * internet, then awaits StartPage.PurchaseItem and branches on its integer result. On success it
 * saves the unlocked flag, refreshes the page and broadcasts UnlimitedPurchasedMessage. The file
 * also declares a nested JSON response shape and a converter that binds integers to text fields.
 */
using System;
using System.Collections.Generic;
using Xamarin.Forms;
using Plugin.InAppBilling;
using Newtonsoft.Json;
using Xamarin.Essentials;

namespace Inventory
{
    public partial class ItemDetailPage : ContentPage
    {
        /// <summary>
        /// Plain public fields that Newtonsoft fills by name from JSON holding a hints list, where
        /// each hint holds a food with a label.
        /// </summary>
        private class EdamamResponse
        {
            public class EdamamHint
            {
                public EdamamFood food;
            }
            public class EdamamFood
            {
                public string label;
            }
            public List<EdamamHint> hints;
        }

        /// <summary>
        /// Being async void, this handler returns to its caller at the first await. The processing
        /// popup stays up until one of the result branches below hides it.
        /// </summary>
        private async void purchaseUnlimited(object sender, EventArgs e)
        {
            purchasePopup.IsVisible = false;

            // Only the wording differs by platform. The purchase call itself is the same.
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

            // Without internet no store call is made, and the notice's callback re-enables the
            // toolbar when it is dismissed.
            if (Connectivity.NetworkAccess == NetworkAccess.Internet)
            {
                // Each if below handles one returned code, and at most one of them can match.
                int result = await StartPage.PurchaseItem("iw20200528");

                // Code 1 and code -9 both unlock. The preference is written before setupUi so the
                // refreshed page reads the new value.
                if (result == 1)
                {
                    if (DeviceInfo.Platform == DevicePlatform.iOS)
                        CrossInAppBilling.Current.DisconnectAsync();

                    Preferences.Set("unlimited-purchased", true);
                    setupUi();
                    processingSpinner.IsEnabled = false;
                    processingPopup.IsVisible = false;
                    noticePopup.configure("Thanks for purchasing Inventory Wolf Unlimited!", null, enableToolbarItems);
                    noticePopup.show();

                    // Lets other subscribers react to the unlock without holding a reference to
                    // this page.
                    MessagingCenter.Send<UnlimitedPurchasedMessage>(new UnlimitedPurchasedMessage(), "UnlimitedPurchasedMessage");
                }

                // Code 4 is a general failure. On iOS the notice adds a hint that Restore may
                // recover an interrupted purchase.
                if (result == 4)
                {
                    processingSpinner.IsEnabled = false;
                    processingPopup.IsVisible = false;
                    string message = "Could not purchase Unlimited at this time. Try again later.";
                    if (DeviceInfo.Platform == DevicePlatform.iOS)
                    {
                        message += "\n\nNote: If your purchase was interrupted by a payment method update, or new Terms and Conditions update, try Restoring your purchase.";
                    }
                    noticePopup.configure(message, null, enableToolbarItems);
                    noticePopup.show();
                }

                // Code 6 reports a payment-method problem and leaves the preference unchanged.
                if (result == 6)
                {
                    processingSpinner.IsEnabled = false;
                    processingPopup.IsVisible = false;
                    noticePopup.configure("Could not purchase Unlimited at this time. There was a problem with your payment method.", null, enableToolbarItems);
                    noticePopup.show();
                }

                // Code 3 is a pending purchase. Nothing is unlocked here, and the user is told to
                // restore once it completes.
                if (result == 3)
                {
                    if (DeviceInfo.Platform == DevicePlatform.iOS)
                    {
                        await CrossInAppBilling.Current.DisconnectAsync();
                    }

                    processingSpinner.IsEnabled = false;
                    processingPopup.IsVisible = false;
                    noticePopup.configure("Once you've completed your pending purchase, return and choose RESTORE PURCHASE to unlock Unlimited.\n\nYou must restore your purchase within 3 days, or it will be cancelled/refunded.", null, enableToolbarItems);
                    noticePopup.show();
                }

                if (result == -9)
                {
                    Preferences.Set("unlimited-purchased", true);
                    setupUi();
                    processingSpinner.IsEnabled = false;
                    processingPopup.IsVisible = false;
                    noticePopup.configure("Thanks for purchasing Inventory Wolf Unlimited!", null, enableToolbarItems);
                    noticePopup.show();

                    MessagingCenter.Send<UnlimitedPurchasedMessage>(new UnlimitedPurchasedMessage(), "UnlimitedPurchasedMessage");
                }

                //cancelled
                if (result == 2)
                {
                    // Code 2, a cancel, closes the processing popup and re-enables the toolbar
                    // directly, with no notice.
                    processingSpinner.IsEnabled = false;
                    processingPopup.IsVisible = false;
                    enableToolbarItems();
                }
            }
            else
            {
                processingSpinner.IsEnabled = false;
                processingPopup.IsVisible = false;
                noticePopup.configure("Please enable your Internet and try again.", null, enableToolbarItems);
                noticePopup.show();
            }
        }
    }

    //For converting empty values to zeros
    public class IntToStringConverter : IValueConverter
    {
        /// <summary>
        /// The value is unboxed as int, so a bound value of any other type throws.
        /// </summary>
        public object Convert(object value, Type targetType, object parameter, System.Globalization.CultureInfo culture)
        {
            return ((int)value).ToString();
        }

        /// <summary>
        /// Empty, null or unparsable text becomes 0. For example "12" gives 12, while "2.5" and
        /// "abc" both give 0, because int.TryParse rejects decimals.
        /// </summary>
        public object ConvertBack(object value, Type targetType, object parameter, System.Globalization.CultureInfo culture)
        {
            if (String.IsNullOrEmpty((string)value))
            {
                return 0;
            }

            int convertedValue;
            if (int.TryParse((string)value, out convertedValue))
            {
                return convertedValue;
            }

            return 0;
        }
    }
}

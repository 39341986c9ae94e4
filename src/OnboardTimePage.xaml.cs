/*
 * Lets the user pick how long supplies should last (two weeks, one month or two months) with image
 * buttons that act as radio buttons, and records the pick as three mutually exclusive boolean
 * flags in the shared choices dictionary. The constructor restores an earlier pick or defaults to
 * two weeks. Back and Next hand the same dictionary and mode to the neighbouring onboarding pages.
 * Cancel asks for confirmation; Yes sets up the databases and replaces the main page with the
 * tabbed app.
 */
using System;
using System.Collections.Generic;
using System.Threading.Tasks;

using Xamarin.Essentials;
using Xamarin.Forms;

namespace Inventory
{
    public partial class OnboardTimePage : ContentPage
    {
        /// <summary>
        /// Same dictionary instance travels between onboarding pages; this page reads and writes
        /// only the "2-week", "1-month" and "2-month" keys.
        /// </summary>
        private Dictionary<string, object> choices;
        /// <summary>
        /// A mode of 1 changes the page counter and prompt text, and the value is forwarded
        /// unchanged on Back and Next.
        /// </summary>
        private int mode;

        public OnboardTimePage(Dictionary<string, object> choices, int mode = 0)
        {
            this.InitializeComponent();
            this.mode = mode;
            if (mode == 1)
            {
                pageLabel.Text = "2/4";
                promptLabel.Text = "For how long would you like to add supplies for?";
            }
            this.choices = choices;
            // On a first visit the key is absent, so two weeks is chosen and all three keys get
            // written; on a return the stored flags decide which option is restored, and if none
            // is true no option is re-selected here.
            if (choices.ContainsKey("2-week"))
            {
                if ((bool)choices["2-week"])
                {
                    chooseTwoWeek();
                }
                else if ((bool)choices["1-month"])
                {
                    chooseOneMonth();
                }
                else if ((bool)choices["2-month"])
                {
                    chooseTwoMonth();
                }
            }
            else
            {
                chooseTwoWeek();
            }
        }

        private void chooseTwoWeek()
        {
            // In dark theme the white icon variants are used, e.g.
            // "ic_radio_button_checked_white.png" instead of "ic_radio_button_checked.png".
            string extension = "";
            if (App.Instance.osAppTheme == OSAppTheme.Dark)
            {
                extension = "_white";
            }
            twoWeekButton.Source = "ic_radio_button_checked" + extension + ".png";
            oneMonthButton.Source = "ic_radio_button_unchecked" + extension + ".png";
            twoMonthButton.Source = "ic_radio_button_unchecked" + extension + ".png";
            // After any choose method runs, exactly one of the three flags is true.
            choices["2-week"] = true;
            choices["1-month"] = false;
            choices["2-month"] = false;
        }

        private void chooseOneMonth()
        {
            string extension = "";
            if (App.Instance.osAppTheme == OSAppTheme.Dark)
            {
                extension = "_white";
            }
            twoWeekButton.Source = "ic_radio_button_unchecked" + extension + ".png";
            oneMonthButton.Source = "ic_radio_button_checked" + extension + ".png";
            twoMonthButton.Source = "ic_radio_button_unchecked" + extension + ".png";
            choices["2-week"] = false;
            choices["1-month"] = true;
            choices["2-month"] = false;
        }

        private void chooseTwoMonth()
        {
            string extension = "";
            if (App.Instance.osAppTheme == OSAppTheme.Dark)
            {
                extension = "_white";
            }
            twoWeekButton.Source = "ic_radio_button_unchecked" + extension + ".png";
            oneMonthButton.Source = "ic_radio_button_unchecked" + extension + ".png";
            twoMonthButton.Source = "ic_radio_button_checked" + extension + ".png";
            choices["2-week"] = false;
            choices["1-month"] = false;
            choices["2-month"] = true;
        }

        private void OnTwoWeekClicked(object sender, EventArgs e)
        {
            chooseTwoWeek();
        }

        private void OnOneMonthClicked(object sender, EventArgs e)
        {
            chooseOneMonth();
        }

        private void OnTwoMonthClicked(object sender, EventArgs e)
        {
            chooseTwoMonth();
        }

        private void OnLongerClicked(object sender, EventArgs e)
        {
            // The longer-duration popup changes no choice; OK only hides it again.
            longerPopup.IsVisible = true;
        }

        private void OnOkClicked(object sender, EventArgs e)
        {
            longerPopup.IsVisible = false;
        }

        private void OnBackClicked(object sender, EventArgs e)
        {
            // Passing the same dictionary keeps this page's selection for the previous page and
            // for a later return here.
            Application.Current.MainPage = new OnboardDisastersPage(choices, mode);
        }

        private void OnNextClicked(object sender, EventArgs e)
        {
            Application.Current.MainPage = new OnboardPortablesPage(choices, mode);
        }

        private void OnCancelClicked(object sender, EventArgs e)
        {
            this.cancelPopup.IsVisible = true;
        }

        private async void OnYesClicked(object sender, EventArgs e)
        {
            cancelPopup.IsVisible = false;
            buildingLabel.Text = "Initializing";
            statusLabel.Text = " ";
            statusLabel.IsVisible = true;
            buildingPopup.IsVisible = true;
            buildingSpinner.IsEnabled = true;
            statusLabel.Text = "Setting up databases...";
            // Database setup is awaited before navigation, with the status label updated before
            // and after.
            await OnboardWelcomePage.initDb();
            statusLabel.Text = "Starting app...";
            // The short delay yields so the "Starting app..." text can be drawn before the page is
            // replaced.
            await Task.Delay(1);
            StartPage.advanceWolfyFSM(StartPage.WOLFY_CANCEL);
            Application.Current.MainPage = new MainTabbedPage(null);
        }

        private void OnNoClicked(object sender, EventArgs e)
        {
            cancelPopup.IsVisible = false;
        }
    }
}

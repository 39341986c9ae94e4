/*
 * Runs the onboarding step where the user picks portable kits: a bug-out bag in one of three
 * sizes, a get-home bag, every-day carry and a vehicle kit. Each pick is a bool in the choices
 * dictionary, which is passed from page to page. The constructor seeds defaults and applies the
 * tornado rule, then syncs every button image with the stored values. Click handlers change the
 * dictionary first and then redraw the affected buttons. Back and Next replace the app's main page
 * with a neighbouring onboarding page, passing on the same dictionary and mode, while the cancel
 * path sets up databases and jumps straight to the main tabbed page.
 */
using System;
using System.Collections.Generic;
using System.Threading.Tasks;

using Xamarin.Forms;
using Xamarin.Forms.Xaml;

namespace Inventory
{
    [XamlCompilation(XamlCompilationOptions.Compile)]
    public partial class OnboardPortablesPage : ContentPage
    {
        /// <summary>
        /// Shared state for the whole onboarding flow; the same instance goes to every page built
        /// here, so edits made on this page are kept after navigating.
        /// </summary>
        Dictionary<string, object> choices;
        /// <summary>
        /// Forwarded unchanged to each page this one creates; a value of 1 relabels the step
        /// indicator as "3/4".
        /// </summary>
        int mode;

        /// <summary>
        /// Precondition: choices must already hold bool entries for "tornado" and, for Back,
        /// "shelter-in-place", or the lookup or cast throws.
        /// </summary>
        public OnboardPortablesPage(Dictionary<string, object> choices, int mode = 0)
        {
            InitializeComponent();

            this.mode = mode;
            if (mode == 1)
            {
                pageLabel.Text = "3/4";
            }

            this.choices = choices;
            // Defaults are written only when the kit keys are missing, so coming back to this page
            // with the same dictionary keeps the earlier selections; "minimum" starts true so that
            // one size is always selected.
            if (!choices.ContainsKey("bugout-bag"))
            {
                choices["bugout-bag"] = false;
                choices["minimum"] = true;
                choices["comfort"] = false;
                choices["deluxe"] = false;
                choices["get-home-bag"] = false;
                choices["edc"] = false;
                choices["vehicle"] = false;
            }
            // Runs on every construction, so with tornado set, returning to this page re-checks
            // the bug-out bag and resets the size to deluxe even if the user had changed them.
            if ((bool)choices["tornado"])
            {
                choices["bugout-bag"] = true;
                choices["minimum"] = false;
                choices["comfort"] = false;
                choices["deluxe"] = true;
            }
            bugoutBagButton.Source = checkboxSourceForChoice("bugout-bag");
            // The size radios are disabled and shown at half opacity while the bug-out bag is
            // unchecked; their stored values are left as they are.
            double opacity = (bool)choices["bugout-bag"] ? 1.0 : 0.5;
            minimumButton.IsEnabled = (bool)choices["bugout-bag"];
            minimumButton.Opacity = opacity;
            comfortButton.IsEnabled = (bool)choices["bugout-bag"];
            comfortButton.Opacity = opacity;
            deluxeButton.IsEnabled = (bool)choices["bugout-bag"];
            deluxeButton.Opacity = opacity;
            minimumButton.Source = radioSourceForChoice("minimum");
            comfortButton.Source = radioSourceForChoice("comfort");
            deluxeButton.Source = radioSourceForChoice("deluxe");
            getHomeBagButton.Source = checkboxSourceForChoice("get-home-bag");
            edcButton.Source = checkboxSourceForChoice("edc");
            vehicleButton.Source = checkboxSourceForChoice("vehicle");
        }

        /// <summary>
        /// Picks the asset from the stored bool and the theme; for example, a checked item under
        /// the dark theme gives "ic_check_box_checked_white.png".
        /// </summary>
        string checkboxSourceForChoice(string item)
        {
            string suffix = "";
            if (App.Instance.osAppTheme == OSAppTheme.Dark)
            {
                suffix = "_white";
            }

            if ((bool)choices[item])
            {
                return "ic_check_box_checked" + suffix + ".png";
            }
            else
            {
                return "ic_check_box_unchecked" + suffix + ".png";
            }
        }

        /// <summary>
        /// Same scheme as the checkbox helper, but with radio-button assets.
        /// </summary>
        string radioSourceForChoice(string item)
        {
            string suffix = "";
            if (App.Instance.osAppTheme == OSAppTheme.Dark)
            {
                suffix = "_white";
            }

            if ((bool)choices[item])
            {
                return "ic_radio_button_checked" + suffix + ".png";
            }
            else
            {
                return "ic_radio_button_unchecked" + suffix + ".png";
            }
        }

        /// <summary>
        /// One handler serves all four checkbox buttons; the button's StyleId must match a
        /// dictionary key, and an unknown StyleId does nothing.
        /// </summary>
        void OnCheckboxClicked(object sender, EventArgs e)
        {
            string choice = ((ImageButton)sender).StyleId;
            if (choice == "bugout-bag")
            {
                kitClicked(choice, bugoutBagButton);
                // Recomputed after the toggle so that the size radios follow the new bug-out-bag
                // state.
                double opacity = (bool)choices["bugout-bag"] ? 1.0 : 0.5;
                minimumButton.IsEnabled = (bool)choices["bugout-bag"];
                minimumButton.Opacity = opacity;
                comfortButton.IsEnabled = (bool)choices["bugout-bag"];
                comfortButton.Opacity = opacity;
                deluxeButton.IsEnabled = (bool)choices["bugout-bag"];
                deluxeButton.Opacity = opacity;
            }
            else if (choice == "get-home-bag")
            {
                kitClicked(choice, getHomeBagButton);
            }
            else if (choice == "edc")
            {
                kitClicked(choice, edcButton);
            }
            else if (choice == "vehicle")
            {
                kitClicked(choice, vehicleButton);
            }
        }

        void OnMinimumClicked(object sender, EventArgs e)
        {
            chooseMinimum();
        }

        void OnComfortClicked(object sender, EventArgs e)
        {
            chooseComfort();
        }

        void OnDeluxeClicked(object sender, EventArgs e)
        {
            chooseDeluxe();
        }

        /// <summary>
        /// Each of the three size setters writes all three keys, so exactly one size stays true,
        /// and then redraws all three radios.
        /// </summary>
        void chooseMinimum()
        {
            choices["minimum"] = true;
            choices["comfort"] = false;
            choices["deluxe"] = false;
            minimumButton.Source = radioSourceForChoice("minimum");
            comfortButton.Source = radioSourceForChoice("comfort");
            deluxeButton.Source = radioSourceForChoice("deluxe");
        }

        void chooseComfort()
        {
            choices["minimum"] = false;
            choices["comfort"] = true;
            choices["deluxe"] = false;
            minimumButton.Source = radioSourceForChoice("minimum");
            comfortButton.Source = radioSourceForChoice("comfort");
            deluxeButton.Source = radioSourceForChoice("deluxe");
        }

        void chooseDeluxe()
        {
            choices["minimum"] = false;
            choices["comfort"] = false;
            choices["deluxe"] = true;
            minimumButton.Source = radioSourceForChoice("minimum");
            comfortButton.Source = radioSourceForChoice("comfort");
            deluxeButton.Source = radioSourceForChoice("deluxe");
        }

        /// <summary>
        /// Flips the stored bool and sets the image to the opposite of the old state directly,
        /// giving the same asset names that checkboxSourceForChoice would return.
        /// </summary>
        void kitClicked(string kit, ImageButton button)
        {
            string suffix = "";
            if (App.Instance.osAppTheme == OSAppTheme.Dark)
            {
                suffix = "_white";
            }

            if ((bool)choices[kit])
            {
                button.Source = "ic_check_box_unchecked" + suffix + ".png";
                choices[kit] = false;
            }
            else
            {
                button.Source = "ic_check_box_checked" + suffix + ".png";
                choices[kit] = true;
            }
        }

        /// <summary>
        /// The button's StyleId selects the title and text; for an unmatched id the labels keep
        /// their previous text, but the popup is still shown.
        /// </summary>
        void OnInfoClicked(object sender, EventArgs e)
        {
            string kit = ((ImageButton)sender).StyleId;
            if (kit == "bugout-bag")
            {
                titleLabel.Text = "3-day Bug-out bag";
                string preText = "A portable kit that contains items to help you survive for 72 hours when evacuating from a disaster situation.";
                string postText = "and other disasters carry with them a potential need to quickly evacuate your home. Grabbing your bug-out bag on the way out will improve your chances of surviving those scenarios.";
                // Only the bug-out and get-home texts add the list of selected disasters; with
                // none selected, getSpecifics returns "" and only the intro text shows.
                infoLabel.Text = preText + getSpecifics(postText);
            }
            else if (kit == "get-home-bag")
            {
                titleLabel.Text = "Get-home bag";
                string preText = "The goal of the get-home bag is to help you get home, from wherever you are, your work for example, in case of an event making it difficult to do so. Such events may include natural disasters, power grid failure, vehicle break-down, terrorist attack, acts of war, or even a bridge collapse.";
                string postText = "and other disasters carry with them a potential need to quickly get home through adverse conditions. Grabbing your get-home bag before starting will improve your chances of getting home.";
                infoLabel.Text = preText + getSpecifics(postText);
            }
            else if (kit == "edc")
            {
                titleLabel.Text = "Every-day carry";
                infoLabel.Text = "A small collection of useful items to carry with you every day in your pockets, briefcase, purse, or backpack. These items will help you be prepared for everyday tasks and unexpected or even possibly dangerous situations.";
            }
            else if (kit == "vehicle")
            {
                titleLabel.Text = "Vehicle";
                infoLabel.Text = "Prepare your vehicle for emergencies with this kit which includes items to help you safely perform repairs, change a tire, and survive if you are stranded or need to wait for help.";
            }
            infoPopup.IsVisible = true;
        }

        /// <summary>
        /// Builds a comma-separated list from the disaster flags, and each of the five keys must
        /// exist. For example, earthquake and zombie set gives "earthquakes, zombie apocalypses, ",
        /// which becomes "Earthquakes, zombie apocalypses, and other disasters…" once postText is
        /// appended.
        /// </summary>
        string getSpecifics(string postText)
        {
            string specifics = "";
            if ((bool)choices["earthquake"])
            {
                specifics += "earthquakes, ";
            }
            if ((bool)choices["hurricane"])
            {
                specifics += "hurricanes, flooding, ";
            }
            if ((bool)choices["nuclear"])
            {
                specifics += "nuclear, biological and chemical attacks, ";
            }
            if ((bool)choices["tornado"])
            {
                specifics += "tornados, tsunamis, wildfires, ";
            }
            if ((bool)choices["zombie"])
            {
                specifics += "zombie apocalypses, ";
            }
            if (!string.IsNullOrEmpty(specifics))
            {
                // Capitalizes the first letter because the list starts a new paragraph after the
                // blank line.
                specifics = char.ToUpper(specifics[0]) + specifics.Substring(1);
                specifics = "\n\n" + specifics + postText;
            }
            return specifics;
        }

        void OnOkClicked(object sender, EventArgs e)
        {
            // Hides only the info popup; it does not change any choices.
            infoPopup.IsVisible = false;
        }

        /// <summary>
        /// Goes back to the time page when shelter-in-place is set, otherwise to the disasters
        /// page, mirroring the path that led here.
        /// </summary>
        void OnBackClicked(object sender, EventArgs e)
        {
            if ((bool)choices["shelter-in-place"])
            {
                App.Current.MainPage = new OnboardTimePage(choices, mode);
            }
            else
            {
                App.Current.MainPage = new OnboardDisastersPage(choices, mode);
            }
        }

        /// <summary>
        /// Moves forward, handing the same choices and mode to the people page.
        /// </summary>
        void OnNextClicked(object sender, EventArgs e)
        {
            App.Current.MainPage = new OnboardPeoplePage(choices, mode);
        }

        void OnCancelClicked(object sender, EventArgs e)
        {
            // Only shows the confirmation popup; nothing is discarded until Yes.
            cancelPopup.IsVisible = true;
        }

        /// <summary>
        /// When cancel is confirmed, the progress popup is shown and the databases are awaited
        /// before leaving the flow. The one-millisecond delay yields to the UI loop so that
        /// "Starting app..." can appear, then StartPage's state machine is told about the cancel
        /// and the main tabbed page replaces onboarding.
        /// </summary>
        async void OnYesClicked(object sender, EventArgs e)
        {
            cancelPopup.IsVisible = false;
            buildingLabel.Text = "Initializing";
            statusLabel.Text = " ";
            statusLabel.IsVisible = true;
            buildingPopup.IsVisible = true;
            buildingSpinner.IsEnabled = true;
            statusLabel.Text = "Setting up databases...";
            await OnboardWelcomePage.initDb();
            statusLabel.Text = "Starting app...";
            await Task.Delay(1);
            StartPage.advanceWolfyFSM(StartPage.WOLFY_CANCEL);
            App.Current.MainPage = new MainTabbedPage(null);
        }

        /// <summary>
        /// Dismisses the confirmation and leaves the user on this page with the choices unchanged.
        /// </summary>
        void OnNoClicked(object sender, EventArgs e)
        {
            cancelPopup.IsVisible = false;
        }
    }
}

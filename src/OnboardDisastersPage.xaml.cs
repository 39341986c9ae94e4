/*
 * An onboarding page where the user picks which disaster scenarios to prepare for, kept as boolean
 * entries in a choices dictionary that is handed from page to page. The constructor seeds defaults
 * on a first visit, then draws every checkbox image from the dictionary. Taps flip both the image
 * and the stored value. Shelter-in-place is linked to earthquake, winter, hurricane and nuclear:
 * clearing it clears those four, and checking any of them sets it. Next goes to the time page or
 * the portable kits page depending on shelter-in-place, while the cancel path sets up the
 * databases and jumps to the main tabbed page.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;
using Xamarin.Forms;
using Xamarin.Forms.Xaml;

namespace Inventory
{
	public partial class OnboardDisastersPage : ContentPage
	{
		/// <summary>
		/// Shared with the other onboarding pages, which receive this same dictionary instance, so
		/// changes made here are seen by whichever page is built next. Holds booleans for each
		/// scenario plus integer household counts.
		/// </summary>
		Dictionary<string, object> choices;
		/// <summary>
		/// 0 is the full onboarding flow and 1 is the edit reached from settings; it is passed
		/// unchanged to the next page.
		/// </summary>
		int mode;

		public OnboardDisastersPage (Dictionary<string, object> choices, int mode = 0 /* full onboard options */)
		{
			InitializeComponent ();

			this.mode = mode;

			// In settings edit mode the page becomes step 1 of 4 and has nothing to go back to, so
			// the back button is hidden.
			if (mode == 1) // settings Edit
			{
				pageLabel.Text = "1/4";
				promptLabel.Text = "What situation preparations would you like to add?";
				backButton.IsVisible = false;
			}

			// remember choices from onboard workflow for back navigation
			this.choices = choices;

			// scenario
			if (!choices.ContainsKey ("shelter-in-place")) { // first time - set defaults
				// The presence of the shelter-in-place key marks that defaults were already
				// written. Later lookups index every key listed here directly, so the whole set
				// must exist together.
				choices ["shelter-in-place"] = true;
				// The people and pet counts are not read on this page; they are seeded here for
				// the pages that follow.
				choices ["adults"] = 2;
				choices ["children"] = 2;
				choices ["dogs"] = 1;
				choices ["cats"] = 0;
				choices ["other-pets"] = 0;
				choices ["earthquake"] = false;
				choices ["winter"] = false;
				choices ["hurricane"] = false;
				choices ["nuclear"] = false;
				choices ["tornado"] = false;
				choices ["zombie"] = false;
				choices ["firearms"] = false;

			} // end first time - set defaults


			// Drawing the images from stored values means a return through back navigation shows
			// the earlier picks instead of the defaults.
			shelterInPlaceButton.Source = sourceForChoice ("shelter-in-place");
			earthquakeButton.Source = sourceForChoice ("earthquake");
			winterButton.Source = sourceForChoice ("winter");
			hurricaneButton.Source = sourceForChoice ("hurricane");
			nuclearButton.Source = sourceForChoice ("nuclear");
			tornadoButton.Source = sourceForChoice ("tornado");
			zombieButton.Source = sourceForChoice ("zombie");
			firearmsButton.Source = sourceForChoice ("firearms");
			// The label names the page Next will open, matching the branch in OnNextClicked.
			if (!(bool)choices["shelter-in-place"])
				nextLabel.Text = "Portable kits  ";

		} // end OnboardDisastersPage()


		/// <summary>
		/// Builds the checkbox image name from the stored value and the theme, for example
		/// earthquake set to true under the dark theme gives "ic_check_box_checked_white.png". The
		/// cast requires the entry to hold a bool.
		/// </summary>
		string sourceForChoice (string item)
		{
			string c = "";
			if (App.Instance.osAppTheme == OSAppTheme.Dark)
				c = "_white";

			if ((bool)choices[item])
				return "ic_check_box_checked" + c + ".png";
			else
				return "ic_check_box_unchecked" + c + ".png";

		} // end sourceForChoice()


		void OnCheckboxClicked(object sender, EventArgs e)
		{
			// The tapped button's StyleId must equal one of the dictionary keys; an id that
			// matches no branch does nothing.
			string id = (sender as ImageButton).StyleId;
			string c = "";
			if (App.Instance.osAppTheme == OSAppTheme.Dark)
				c = "_white";

			if (id == "shelter-in-place")
			{
				// Unchecking shelter-in-place also clears the four disasters whose packs extend
				// it, so no disaster can stay selected without its base pack.
				if ((bool)choices["shelter-in-place"])
				{
					shelterInPlaceButton.Source = "ic_check_box_unchecked" + c + ".png";
					earthquakeButton.Source = "ic_check_box_unchecked" + c + ".png";
					winterButton.Source = "ic_check_box_unchecked" + c + ".png";
					hurricaneButton.Source = "ic_check_box_unchecked" + c + ".png";
					nuclearButton.Source = "ic_check_box_unchecked" + c + ".png";

					choices["shelter-in-place"] = false;
					choices["earthquake"] = false;
					choices["winter"] = false;
					choices["hurricane"] = false;
					choices["nuclear"] = false;

					// The next page is now portable kits, since OnNextClicked skips the time page
					// when shelter-in-place is off.
					nextLabel.Text = "Portable kits  ";

				}
				else
				{
					// Checking shelter-in-place again sets only itself; the disasters cleared
					// earlier stay cleared.
					shelterInPlaceButton.Source = "ic_check_box_checked" + c + ".png";
					choices["shelter-in-place"] = true;
					nextLabel.Text = "Time  ";
				}

			} // end shelter-in-place
			else if (id == "earthquake")
			{
				// Earthquake, winter, hurricane and nuclear share disasterClicked because each one
				// depends on shelter-in-place.
				disasterClicked (id, earthquakeButton);

			} // end earthquake
			else if (id == "winter")
			{
				disasterClicked (id, winterButton);

			} // end winter
			else if (id == "hurricane")
			{
				disasterClicked (id, hurricaneButton);

			} // end hurricane
			else if (id == "nuclear")
			{
				disasterClicked (id, nuclearButton);

			} // end nuclear
			else if (id == "tornado")
			{
				// Tornado, zombie and firearms toggle on their own and never touch
				// shelter-in-place.
				if ((bool)choices["tornado"])
				{
					tornadoButton.Source = "ic_check_box_unchecked" + c + ".png";
					choices["tornado"] = false;
				}
				else
				{
					tornadoButton.Source = "ic_check_box_checked" + c + ".png";
					choices["tornado"] = true;
				}

			} // end tornado
			else if (id == "zombie")
			{
				if ((bool)choices["zombie"])
				{
					zombieButton.Source = "ic_check_box_unchecked" + c + ".png";
					choices["zombie"] = false;
				}
				else
				{
					zombieButton.Source = "ic_check_box_checked" + c + ".png";
					choices["zombie"] = true;
				}

			} // end zombie
			else if (id == "firearms")
			{
				if ((bool)choices["firearms"])
				{
					firearmsButton.Source = "ic_check_box_unchecked" + c + ".png";
					choices["firearms"] = false;
				}
				else
				{
					firearmsButton.Source = "ic_check_box_checked" + c + ".png";
					choices["firearms"] = true;
				}

			} // end firearms

		} // end OnCheckboxClicked()


		/// <summary>
		/// Toggles one shelter-dependent disaster. Checking it also forces shelter-in-place on and
		/// points Next at the time page. For example, with shelter-in-place off, checking winter
		/// sets both winter and shelter-in-place to true. Unchecking leaves shelter-in-place as it
		/// was.
		/// </summary>
		void disasterClicked (string disaster, ImageButton button)
		{
			string c = "";
			if (App.Instance.osAppTheme == OSAppTheme.Dark)
				c = "_white";

			if ((bool)choices[disaster])
			{
				button.Source = "ic_check_box_unchecked" + c + ".png";
				choices[disaster] = false;
			}
			else
			{
				shelterInPlaceButton.Source = "ic_check_box_checked" + c + ".png";
				button.Source = "ic_check_box_checked" + c + ".png";
				choices["shelter-in-place"] = true;
				choices[disaster] = true;
				nextLabel.Text = "Time  ";
			}

		} // end disasterClicked()


		void OnInfoClicked(object sender, EventArgs e)
		{
			// Fills the shared popup with the title and text for the tapped info button. An id
			// with no branch leaves the previous text in place, but the popup still opens.
			string id = (sender as ImageButton).StyleId;

			if (id == "shelter-in-place")
			{
				titleLabel.Text = "Shelter-in-place";
				infoLabel.Text =
					"A common course of action, during non-home-destroying disasters, is to stay in your home and wait-out the event. " +
					"How long you must stay depends on the disaster. It can be weeks or months in the case of nuclear events. " +
					"Some disasters may not require you to stay at home, but they can destroy infrastructure, as in the case of earthquakes," +
					" making gathering supplies difficult or impossible.\n\n" +
					"In these events, it is prudent to have a stock of supplies in the home. " +
					"Our shelter-in-place target inventory will help keep you hydrated, fed, comfortable, and safe during such events.";

			} // end shelter-in-place
			else if (id == "earthquake")
			{
				titleLabel.Text = "Earthquake";
				infoLabel.Text =
					"Earthquakes can happen without warning and can result in injuries and destruction of property, " +
					"roads, electrical grids, water and sewer lines, and other infrastructure. They can also cause fires, tsunamis, and landslides.\n\n" +
					"Our recommendation extends the Shelter-in-place pack with items to help protect you and your home from earthquake related risks such as fire and gas explosions.";

			} // end earthquake
			else if (id == "winter")
			{
				titleLabel.Text = "Winter storm";
				infoLabel.Text =
					"Winter storms create a higher risk of car accidents, hypothermia, frostbite, carbon monoxide poisoning, and heart attacks from overexertion. " +
					"Winter storms and blizzards can bring extreme cold, freezing rain, snow, ice, and high winds. " +
					"A winter storm can last a few hours or several days, and knock out heat, power, and communication services.\n\n" +
					"Our recommendation extends the Shelter-in-place pack with items to help keep you warm.";

			} // end winter
			else if (id == "hurricane")
			{
				titleLabel.Text = "Hurricane, flooding";
				infoLabel.Text =
					"Hurricanes can cause major damage because of storm surge, wind damage, and flooding. " +
					"Flooding itself can result from rain, snow, coastal storms, storm surges and overflows of dams and other water systems.\n\n" +
					"Our recommendation extends the Shelter-in-place pack with items to help protect your home and keep you dry.";

			} // end hurricane
			else if (id == "nuclear")
			{
				titleLabel.Text = "Nuclear, biological, chemical";
				infoLabel.Text =
					"Nuclear events such as explosions and power plant accidents can cause significant damage and casualties from blast, radiation, and fallout. " +
					"The electromagnetic pulse (EMP) of a nuclear explosion can damage electrical power equipment and electronics several miles out from the detonation.\n\n" +
					"Biological agents such as bacteria, viruses and toxins can be spread in the air, via person-to-person contact, or infecting animals that carry the disease to humans, " +
					"and by contaminating food and water.\n\n" +
					"Chemical agents such as poisonous vapors, aerosols, liquids and solids can cause death but are difficult to deliver in deadly amounts because they dissipate quickly outdoors.\n\n" +
					"Our recommendation extends the Shelter-in-place pack with items to help protect you and your home from EMP, radiation, fallout, and contamination.";

			} // end nuclear
			else if (id == "tornado")
			{
				titleLabel.Text = "Tornado, tsunami, volcano, wildfire";
				infoLabel.Text =
					"Tsunamis, volcanoes, and wildfires largely dictate evacuation.\n\n" +
					"During tornadoes, unless you're in a mobile home, you'll head to the lowest, innermost room of your house and shelter there. " +
					"The aftermath of a tornado, however, may require that you leave your home in case it is leveled or unsafe.\n\n" +
					"Our recommendation is to prepare one or more of the bags listed on the Portable kits page of this questionnaire, to help you during evacuation events.";

			} // end tornado
			else if (id == "zombie")
			{
				titleLabel.Text = "Zombie apocalypse";
				infoLabel.Text =
					"We're having a little fun here - but just in case...\n\n" +
					"A zombie apocalypse causes the collapse of civilization due to swarms of zombies overwhelming social, law enforcement, and military structures. " +
					"Typically, only a few survivors are left of the living. You may as well be one of them.\n\n" +
					"Our recommendation of items to help survive the apocalypse and defeat the zombie hordes will appear in it's own separate " +
					"cache, so you don't get your natural disaster supplies mixed up with your zombie-hunting supplies.";

			} // end zombie
			else if (id == "firearms")
			{
				titleLabel.Text = "Firearms";
				infoLabel.Text =
					"Whether or not to include firearms with your disaster preparations is a personal choice.\n\n" +
					"Our recommendations include basic arsenals of weapons, ammo, and accessories to help protect you and your family whether you're sheltering in place, or on the move. " +
					"Note that you will require training for these items to be effective if and when they are needed.";

			} // end firearms

			// One popup serves every scenario; OnOkClicked hides it.
			infoPopup.IsVisible = true;

		} // end OnInfoClicked()


		void OnOkClicked(object sender, EventArgs e)
		{
			infoPopup.IsVisible = false;

		} // end OnOkClicked()


		void OnBackClicked(object sender, EventArgs e)
		{
			// Passing the same dictionary lets the welcome page keep the answers given so far.
			Application.Current.MainPage = new OnboardWelcomePage(choices);

		} // end OnBackClicked()


		void OnNextClicked(object sender, EventArgs e)
		{
			// Shelter-in-place decides the route: on leads to the time page, off skips straight to
			// portable kits. The mode is forwarded so the settings edit flow continues.
			if ((bool)choices["shelter-in-place"])
				Application.Current.MainPage = new OnboardTimePage(choices, mode);
			else
				Application.Current.MainPage = new OnboardPortablesPage(choices, mode);

		} // end OnNextClicked()


		void OnCancelClicked(object sender, EventArgs e)
		{
			// Cancel only asks for confirmation; OnYesClicked and OnNoClicked act on the answer.
			cancelPopup.IsVisible = true;

		} // end OnCancelClicked()


		/// <summary>
		/// An async void event handler. It shows the building popup with status text, waits for the
		/// databases to be initialized, then leaves onboarding.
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

			// Must finish before the main page is created, so the databases exist when it loads.
			await OnboardWelcomePage.initDb ();
			statusLabel.Text = "Starting app...";

			// Awaiting a one-millisecond delay yields to the UI loop once more, so the last status
			// text can be drawn before the page is replaced.
			await Task.Delay (1);
			// Moves the state machine along the cancel transition before the main page takes over.
			StartPage.advanceWolfyFSM (StartPage.WOLFY_CANCEL);

			// Replacing the root page discards the onboarding flow; the choices are not passed on.
			Application.Current.MainPage = new MainTabbedPage (null);

		} // end OnYesClicked()


		void OnNoClicked(object sender, EventArgs e)
		{
			// Declining closes the prompt and leaves every choice unchanged.
			cancelPopup.IsVisible = false;

		} // end OnNoClicked()

	} // end class OnboardDisastersPage

} // end namespace Inventory

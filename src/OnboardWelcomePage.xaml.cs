/*
 * Runs the first onboarding screen, which can go on to the disaster pages, cancel onboarding, or
 * import an inventory file when an InventoryImportMessage arrives. An import reads the file, loads
 * its text through StartPage, and sets up the databases when the result code is 1. It then shows
 * an error notice for code 2, or replaces the main page with MainTabbedPage, passing a status
 * message and the file path. Cancelling asks for confirmation, sets up the databases, advances
 * StartPage's state machine with the cancel event and opens MainTabbedPage. Both paths share the
 * static initDb.
 */
using System;
using System.IO;
using System.Threading.Tasks;
using Xamarin.Forms;
using Xamarin.Forms.Xaml;
using System.Collections.Generic;
using Xamarin.Essentials;
using System.Linq;

namespace Inventory
{
    public partial class OnboardWelcomePage : ContentPage
    {
        /// <summary>
        /// Onboarding answers handed on to OnboardDisastersPage; empty when the parameterless
        /// constructor is used, otherwise the caller's dictionary.
        /// </summary>
        Dictionary<string, object> choices;
        public OnboardWelcomePage()
        {
            InitializeComponent();
            choices = new Dictionary<string, object>();

            // Only this constructor subscribes to imports. Each UI change in the handler is posted
            // to the main thread because the handler runs on the sender's thread.
            Xamarin.Forms.MessagingCenter.Subscribe<InventoryImportMessage>(this, "InventoryImportMessage", async (message) =>
            {
                MainThread.BeginInvokeOnMainThread(() =>
                {
                    buildingLabel.Text = "Importing...";
                    statusLabel.IsVisible = false;
                    buildingPopup.IsVisible = true;
                    buildingSpinner.IsEnabled = true;
                });

                // Code 2 means failure, code 1 means the data loaded but initDb still has to run,
                // and any other code counts as success.
                Tuple<int, string> importResult = await StartPage.loadDataFromString(DependencyService.Get<IFileHelper>().ReadFromFile(message.filepath));
                int resultCode = importResult.Item1;
                string resultMessage = importResult.Item2;
                if (resultCode == 1)
                {
                    await OnboardWelcomePage.initDb();
                }
                MainThread.BeginInvokeOnMainThread(() =>
                {
                    if (resultCode == 2)
                    {
                        string errorMessage = "Error importing inventory.";

                        // The loader's detail text is added only when it is non-empty, between
                        // blank-line separators.
                        if (resultMessage.Length > 0)
                        {
                            errorMessage += "\n\n" + resultMessage;
                        }
                        errorMessage += "\n\nSee support.example for import help.";


                        this.noticePopup.Notice = errorMessage;
                        this.buildingPopup.IsVisible = false;
                        this.noticePopup.IsVisible = true;
                        // Stays on this page with the notice shown; OnOkNoticeClicked hides it.
                        return;
                    }
                    // This local string dictionary hides the choices field; only the message and
                    // the path reach MainTabbedPage.
                    Dictionary<string,string> choices = new Dictionary<string,string>();
                    string message2 = "import-success";
                    if (resultCode == 1)
                    {
                        message2 = "import-fail-purchase";
                    }
                    choices.Add("message", message2);
                    choices.Add("filepath", message.filepath);
                    Application.Current.MainPage = new MainTabbedPage(choices);
                });
            });
        }

        /// <summary>
        /// Unlike the parameterless constructor, this one does not listen for import messages.
        /// </summary>
        public OnboardWelcomePage(Dictionary<string, object> choices)
        {
            InitializeComponent();
            this.choices = choices;
        }

        void OnOkNoticeClicked(System.Object sender, System.EventArgs e)
        {
            this.noticePopup.IsVisible = false;
        }

        void OnNextClicked(System.Object sender, System.EventArgs e)
        {
            Application.Current.MainPage = new OnboardDisastersPage(choices, 0);
        }

        void OnCancelClicked(System.Object sender, System.EventArgs e)
        {
            cancelPopup.IsVisible = true;
        }

        /// <summary>
        /// Confirms cancellation from the cancel popup.
        /// </summary>
        async void OnYesClicked(System.Object sender, System.EventArgs e)
        {
            cancelPopup.IsVisible = false;
            buildingLabel.Text = "Initializing";
            statusLabel.Text = " ";
            statusLabel.IsVisible = true;

            buildingPopup.IsVisible = true;

            buildingSpinner.IsEnabled = true;

            // The status text is set before the await so it is visible while the databases are set
            // up.
            statusLabel.Text = "Setting up databases...";
            await OnboardWelcomePage.initDb();


            statusLabel.Text = "Starting app...";

            // give time for progress indicator to appear
            await Task.Delay(1);


            // Reports the cancel event to StartPage's state machine before the main page is built.
            StartPage.advanceWolfyFSM(StartPage.WOLFY_CANCEL);

            MainTabbedPage mainTabbedPage = null;
            Debug.WriteLine("new MainTabbedPage");
            // Passes null instead of the import path's message and file path.
            mainTabbedPage = new MainTabbedPage(null);

            Debug.WriteLine("new MainTabbedPage done");

            Application.Current.MainPage = mainTabbedPage;

            Debug.WriteLine("App.Current.MainPage done");
        }

        public async static Task initDb()
        {
            // Runs the work off the UI thread, and callers await it.
            await Task.Run(async () =>
            {
                // if no stock groups exist, create standard ones
                if (App.itemGroupDAO.Count() == 0)
                {
                    // Stock groups and the two default caches are created only when no item group
                    // exists, so repeated calls do not duplicate them.
                    await StartPage.loadStockGroupTree().ConfigureAwait(false);

                    App.cacheDAO.Create("Bug-out bag", -1);
                    App.cacheDAO.Create("Vehicle", -1);
                }

                // bootstrap standard lookup DB
                IFileHelper fileHelper = DependencyService.Get<IFileHelper>();
                fileHelper.CopyDatabaseFromBundle("ItemsReference.db3");

                // bootstrap User DB version
                int db_user_version = App.LATEST_DB_VERSION;
                // Records App.LATEST_DB_VERSION as the user database version each time this runs.
                Preferences.Set("db-version", db_user_version);
            });

        }

        /// <summary>
        /// Dismisses the confirmation and leaves onboarding as it was.
        /// </summary>
        void OnNoClicked(System.Object sender, System.EventArgs e)
        {
            cancelPopup.IsVisible = false;
        }

    
    
    }
}

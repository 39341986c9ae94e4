/*
 * Sets up the Xamarin.Forms application. The constructor logs its start, enables the experimental
 * theme flag, loads the XAML and stores itself in the static Instance. It then follows the OS
 * theme on the main thread and creates one shared instance of each data access object. Finally it
 * picks the first page based on whether any item groups are stored. When the theme changes, the
 * cache and inventory change messages are sent again so that listeners can reload.
 */
using System;
using Xamarin.Forms;
using Xamarin.Forms.Xaml;
using Amazon.CognitoIdentityProvider;
using Amazon;
using Amazon.CognitoIdentity;
using Amazon.DynamoDBv2;
using Amazon.DynamoDBv2.DataModel;
using Amazon.DynamoDBv2.DocumentModel;
using Amazon.DynamoDBv2.Model;
namespace Inventory
{
	public partial class App : Application
	{
        public const int LATEST_DB_VERSION = 28;
        public const int LATEST_SYNC_RECORD_VERSION = 3;

        public const bool DEV_MODE = false;

        public const bool DEV_PURCHASE = false; 

        public const bool APNS_SANDBOX = false;

        public static StartPage startPage;
		public static ItemDAO itemDAO;
        public static ItemGroupDAO itemGroupDAO;
		public static CacheDAO cacheDAO;
        public static CustomUnitDAO customUnitDAO;
        public static BarcodeDAO barcodeDAO;
        public static ItemsReferenceDAO itemsReferenceDAO;
		public static string Log;


        public static App Instance { get; private set; }

        public MainTabbedPage mainTabbedPageInstance;

        public OSAppTheme osAppTheme;
        public App ()
		{
            Log += "App()\n";

            Device.SetFlags(new string[] { "AppTheme_Experimental" });

            InitializeComponent();

            Instance = this;

            // The first theme read is posted to the main thread, so osAppTheme keeps its default
            // value until that callback runs.
            Xamarin.Essentials.MainThread.BeginInvokeOnMainThread(() =>
            {
                osAppTheme = Application.Current.RequestedTheme;
            });
            Xamarin.Forms.Application.Current.RequestedThemeChanged += (s, a) =>
            {                
                Xamarin.Essentials.MainThread.BeginInvokeOnMainThread(() =>
{
    osAppTheme = Application.Current.RequestedTheme;
    MessagingCenter.Send(new CachesChangeMessage(), "CachesChangeMessage");
    MessagingCenter.Send(new InventoryChangeMessage(), "InventoryChangeMessage");
});
            };

            // These static DAOs are created once and shared across the app. They must exist before
            // the item group count below.
            itemDAO = new ItemDAO(false);
            itemGroupDAO = new ItemGroupDAO(false);
            cacheDAO = new CacheDAO(false);
            customUnitDAO = new CustomUnitDAO(false);
            barcodeDAO = new BarcodeDAO(false);
            itemsReferenceDAO = new ItemsReferenceDAO(false);


            // If one or more item groups exist, the main tabbed page opens. With an empty store,
            // such as on a first launch, onboarding starts instead.
            if (itemGroupDAO.Count() > 0)
            {
                            MainPage = new MainTabbedPage(null);
            }
            else
            {
                MainPage = new OnboardWelcomePage();
            }

        }



        protected override void OnStart ()
		{
            
        }

		protected override void OnSleep ()
		{
		}

		protected override void OnResume ()
		{
		}
        
    }

}

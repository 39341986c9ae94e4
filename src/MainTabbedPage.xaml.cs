/*
 * Builds the four-tab main screen, wrapping Home, Inventory, Caches and Reports pages in separate
 * NavigationPages, and registers itself on App.Instance so other code can switch tabs through
 * setCurrentPage.
 */
using System.Collections.Generic;
using Xamarin.Forms;

namespace Inventory{
	public partial class MainTabbedPage : TabbedPage{
		/// <summary>
		/// Tab constants match the order of Children.Add below: Home is index 0 and Reports index
		/// 3.
		/// </summary>
		public const int START_PAGE = 0;
		NavigationPage startNavPage;

		public const int REPORTS_PAGE = 3;
		ReportsPage reportsPage;
		NavigationPage reportsNavPage;


		/// <summary>
		/// The message dictionary goes unchanged to StartPage, so it can be null.
		/// </summary>
		public MainTabbedPage (Dictionary<string, string> startPageMessage=null){
			InitializeComponent ();

			//each tab is its own navigation stack
			StartPage startPage = new StartPage (startPageMessage);
			startNavPage = new NavigationPage (startPage){ IconImageSource = "ic_home.png", Title = "Home"};
			Children.Add (startNavPage);

			var inventoryNavPage = new NavigationPage(new InventoryPage()){IconImageSource="ic_assignment.png"	, Title="Inventory"};
			Children.Add (inventoryNavPage);

			var cachesNavPage = new NavigationPage (new CachesPage()){IconImageSource = "ic_location_on.png", Title = "Caches"};
			Children.Add (cachesNavPage);

			reportsPage = new ReportsPage ();
			reportsNavPage = new NavigationPage (reportsPage){IconImageSource="ic_insert_chart.png", Title="Reports"};
			Children.Add (reportsNavPage);

			// Registration runs after every tab exists, so setCurrentPage never sees unset fields.
			App.Instance.mainTabbedPageInstance = this;
		}

		/// <summary>
		/// Page values other than the two constants do nothing; option only matters for Reports,
		/// where the report runs before its tab is shown.
		/// </summary>
		public void setCurrentPage (int page, int option = 0){
			switch (page) {
				case START_PAGE:
					CurrentPage = startNavPage;
					break;
				case REPORTS_PAGE:
					reportsPage.runSelectedReport (option);
					CurrentPage = reportsNavPage;
					break;
			}

		}
	}
}

/*
 * Shows and edits one inventory item, loaded by id, whose fields are bound through an
 * ItemDetailModel and saved back with App.itemDAO after each change. The constructor only records
 * the id and marks the page dirty, and OnAppearing rebuilds the UI through setupUi when it is
 * dirty; change messages from elsewhere set the dirty flag again. Naming can come from direct
 * editing, a reference search popup, or a barcode scan. A scanned code is looked up in the local
 * barcode store, then a shared DynamoDB table, then two web services. A name found by the web
 * lookups is written back to the table.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Net;
using System.Net.Http;
using System.Threading.Tasks;
using Amazon.CognitoIdentity;
using Amazon.Extensions.CognitoAuthentication;
using Amazon.DynamoDBv2.DocumentModel;
using Roc.XmlRpc;
using Xamarin.Essentials;
using Xamarin.Forms;
using Xamarin.Forms.Xaml;
using Plugin.InAppBilling;

namespace Inventory
{
	public partial class ItemDetailPage : ContentPage
	{
		/// <summary>
		/// Id of the item shown; setupUi reloads the item from the DAO by this id each time the
		/// page is rebuilt.
		/// </summary>
		private int itemId;
		private Item item;

		private ItemDetailModel itemDetailModel;

		private bool allCategories;

		/// <summary>
		/// Set by the constructor and by inventory or cache change messages so the next OnAppearing
		/// reloads everything; cleared only after a successful setupUi.
		/// </summary>
		private bool dataDirty;

		/// <summary>
		/// Name captured when inline editing starts, restored by OnCancelNameClicked.
		/// </summary>
		private string oldName;

		/// <summary>
		/// Set just before the code assigns searchEntry.Text, so the TextChanged event that
		/// assignment raises does not rebuild the results list.
		/// </summary>
		private bool ignoreSearchEntryChange;

		/// <summary>
		/// Cached across pages only once it is true; while false, the camera check runs again on
		/// every scan click.
		/// </summary>
		private static bool deviceHasCamera;

		/// <summary>
		/// Device language, fetched once on first use and shared by all instances.
		/// </summary>
		private static string language;

		private int oldOnHand, oldDesired;

		private string toolbarAction = "";

		private static bool batchesWolfyShown;

		private int selectedBatchIndex;

        public ItemDetailPage (int id, bool newItem=false, bool allCategories=false)
		{
			InitializeComponent ();

			// Choose the platform-specific switch style from the application resources by runtime
			// platform name.
			if (Device.RuntimePlatform == "Android") {
				batchesSwitch.Style = (Style)Application.Current.Resources ["AndroidSwitchStyle"];
			} else {
				batchesSwitch.Style = (Style)Application.Current.Resources ["IOSSwitchStyle"];
			}

			// Hider layouts cover the on-hand and desired fields until setupUi has bound real
			// data.
			onHandHiderLayout.IsVisible = true;
			desiredHiderLayout.IsVisible = true;

			itemId = id;

			// A new item opens straight into the name search popup with the toolbar disabled.
			if (newItem) {
				this.Title = "New Item";
				disableToolbarItems ();
				searchPopup.IsVisible = true;
			}

			this.allCategories = allCategories;

			MessagingCenter.Subscribe<InventoryChangeMessage> (this, "InventoryChangeMessage", (message) => {
				OnCancelPickerClicked();
				OnCancelEditBatchClicked (null, null);
				dataDirty = true;
			});

			MessagingCenter.Subscribe<CachesChangeMessage> (this, "CachesChangeMessage", (message) => {
				OnCancelPickerClicked();
				OnCancelEditBatchClicked (null, null);
				dataDirty = true;
			});

			// Custom unit changes close open popups but, unlike the other two messages, do not
			// force a reload.
			MessagingCenter.Subscribe<CustomUnitsChangeMessage> (this, "CustomUnitsChangeMessage", (message) => {
				OnCancelPickerClicked();
				OnCancelEditBatchClicked (null, null);
			});

			dataDirty = true;
		}

		protected override void OnAppearing ()
		{
			base.OnAppearing ();

			// Rebuild only when flagged, so returning from a pushed page such as the scanner does
			// not reset the UI; if the item was deleted meanwhile, leave the page instead.
			if (dataDirty) {
				if (!App.itemDAO.Exists (itemId)) {
					Navigation.PopAsync ();
					return;
				}
						
				setupUi ();
				dataDirty = false;
			}
		}
			
		/// <summary>
		/// While the purchase popup is open the hardware back button is swallowed by returning
		/// true.
		/// </summary>
		protected override bool OnBackButtonPressed ()
		{
			if (purchasePopup.IsVisible) {
				return true;
			}

			base.OnBackButtonPressed ();

			return false;
		}

		private void setupUi ()
		{
			item = App.itemDAO.Get (itemId);
			if (item == null) {
				Navigation.PopAsync ();
				return;
			}
			itemDetailModel = new ItemDetailModel (item);
			// An empty or null name is replaced with "New item" through the model and saved at
			// once.
			if (item.Name == null || item.Name.Length == 0) {
				itemDetailModel.Name = "New item";
				App.itemDAO.Save (item);
			}
			// An item whose group cannot be found closes the page, as does a missing item.
			ItemGroup itemGroup = App.itemGroupDAO.Get (item.GroupId, false);
			if (itemGroup == null) {
				Navigation.PopAsync ();
				return;
			}

			itemDetailModel.Category = itemGroup.Name;
			pathLabel.Text = CategoryPage.CategoryBreadcrumbString (itemGroup, App.itemGroupDAO);

			itemDetailModel.Cache = App.cacheDAO.Get (item.CacheId).Name;

			BindingContext = itemDetailModel;

			onHandHiderLayout.IsVisible = false;
			desiredHiderLayout.IsVisible = false;

			// Batch mode is on when the item's Batches string is non-empty.
			setupBatches (!String.IsNullOrEmpty(item.Batches));

			wolfyLayout.IsVisible = !Preferences.Get ("wolfy-hide-item-details", false);
		}


		void OnNameLabelClicked (object sender, EventArgs e)
		{
			Debug.WriteLine ("ItemDetailPage.OnNameLabelClicked");

			oldName = item.Name;

			nameLayout.IsVisible = false;
			nameEditGrid.IsVisible = true;

			Device.BeginInvokeOnMainThread(()=>{
				// see https://github.com/xamarin/Xamarin.Forms/issues/3915
				nameEntry.Focus ();
				nameEntry.CursorPosition = nameEntry.Text.Length;
			});
		}

		void OnSaveNameClicked (object sender, EventArgs e)
		{
			// The label reflects the bound name being edited, so an empty label means the user
			// cleared the entry; that reverts to the old name instead of saving.
			if (nameLabel.Text.Length > 0) {
				App.itemDAO.Save (item);
				nameLayout.IsVisible = true;
				nameEditGrid.IsVisible = false;
			} else {
				OnCancelNameClicked (null, null);
			}
		}

		void OnCancelNameClicked (object sender, EventArgs e)
		{
			itemDetailModel.Name = oldName;

			nameLayout.IsVisible = true;
			nameEditGrid.IsVisible = false;
		}
			
		void OnSearchClicked (object sender, EventArgs e)
		{
			disableToolbarItems ();

			searchEntry.Text = itemDetailModel.Name;
			string query = itemDetailModel.Name;
			populateResultsList (query);

			searchPopup.IsVisible = true;

			Device.BeginInvokeOnMainThread(()=>{
				// see https://github.com/xamarin/Xamarin.Forms/issues/3915
				searchEntry.Focus ();
				searchEntry.CursorPosition = searchEntry.Text.Length;
			});
		}

		void OnSearchEntryTextChanged (object sender, TextChangedEventArgs e)
		{
			if (!ignoreSearchEntryChange) {
				string query = e.NewTextValue;
				populateResultsList(query);
			}
			ignoreSearchEntryChange = false;
		}


		void populateResultsList (string query)
		{
			searchLayout.Children.Clear();
			// Searching starts at three characters; shorter queries just leave the list empty.
			if (query.Length > 2) {
				foreach (KeyValuePair<string,List<string>> category in App.itemsReferenceDAO.Search(query)) {

					searchLayout.Children.Add(new Label { Text=category.Key, FontAttributes=Xamarin.Forms.FontAttributes.Bold, HeightRequest=30});

					foreach (string unitsIdAndname in category.Value) {

						// Reference entries have the form "unitsId#name": for "4#Milk" the units
						// id is 4 and the item name is "Milk".
						int unitsId = int.Parse (unitsIdAndname.Substring (0, unitsIdAndname.IndexOf ('#')));
						string itemName = unitsIdAndname.Substring (unitsIdAndname.IndexOf ('#') + 1);
						Label itemLabel = new Label {
							Text = "   " + itemName,
							HeightRequest=30,
							GestureRecognizers = {
								new TapGestureRecognizer {
									// Each tap command captures its own units id, name and
									// category, because C# gives the foreach variables a fresh
									// copy per iteration.
									Command = new Command (() => OnSearchResultTapped(unitsId, itemName, category.Key))}}}; 
						searchLayout.Children.Add(itemLabel);
					}

				}
			} 
		}

		void OnSearchResultTapped (int unitsId, string itemName, string fullCategory)
		{
			// The flag stops the next line's TextChanged from replacing the results list with a
			// search for the chosen name.
			ignoreSearchEntryChange = true;
			searchEntry.Text = itemName;
			itemDetailModel.Units = ItemsReferenceDAO.unitIndexMap [unitsId];
			App.itemDAO.Save (item);

			// Only when the page was opened for all categories does a chosen reference result also
			// move the item into the matching group and refresh the breadcrumb.
			if (allCategories && InventoryPage.searchCategoryMap.ContainsKey (fullCategory)) {
				ItemGroup itemGroup = InventoryPage.searchCategoryMap [fullCategory];
				item.GroupId = itemGroup.Id;
				App.itemDAO.Save (item);
				itemDetailModel.Category = itemGroup.Name;
				pathLabel.Text = CategoryPage.CategoryBreadcrumbString (itemGroup, App.itemGroupDAO);
			}
		}

		async void OnScanBarcodeClicked (object sender, EventArgs e)
		{
			if (!deviceHasCamera) {
				deviceHasCamera = DependencyService.Get <IFileHelper> ().HasCamera ();
				Debug.WriteLine ("ItemDetailPage.OnScanBarcodeClicked: " + "hasCamera=" + deviceHasCamera);
			}

			// Without a camera the status stays Unknown, so the user sees the permission notice.
			PermissionStatus status = PermissionStatus.Unknown;
			if (deviceHasCamera) {
				status = await Permissions.RequestAsync<Permissions.Camera> ();
				Debug.WriteLine ("ItemDetailPage.OnScanBarcodeClicked: " + "permission=" + (status == PermissionStatus.Granted));
			}

			// The search popup is closed on the main thread whatever the outcome, since this runs
			// after an await.
			Device.BeginInvokeOnMainThread (() => {
				searchPopup.IsVisible = false;
				enableToolbarItems();
			});

			if (status == PermissionStatus.Granted) {
				if (Connectivity.NetworkAccess == NetworkAccess.Internet) {
					disableToolbarItems ();
					Navigation.PushAsync (new ItemScanPage (scanResultCallbackAsync));
				} else {
					noticePopup.configure ("Internet access is required for scanning item barcodes. Enable your Internet and try again.", null, null);
					noticePopup.show ();
				}
			} else {
				noticePopup.configure ("Camera permissions are required for scanning item barcodes.\n\nGrant camera permissions to Inventory Wolf in your phone settings and try again.", null, null);
				noticePopup.show ();
			}
		}

		/// <summary>
		/// Called by ItemScanPage with the scanned code, or null when scanning failed.
		/// </summary>
		async Task scanResultCallbackAsync (string scanResult)
		{
			Debug.WriteLine ("scan result: " + scanResult);

			if (scanResult != null) {
				item.Barcode = scanResult;
				// A code already known locally is used directly, with no network lookups.
				string name = App.barcodeDAO.NameForCode (scanResult);
				if (name == null) {
					if (language == null) {
						language = DependencyService.Get<IAppVersion> ().Language ();
					}
					// Record the code locally with no name before any network lookup.
					App.barcodeDAO.Create (scanResult, language, null);

					processingLabel.Text = "Searching primary...";
					processingPopup.IsVisible = true;
					processingSpinner.IsEnabled = true;                   
					await Task.Run (async () => {
						name = await lookupBarcodeDynamoDB (scanResult);
					});
				
					// A null from the shared table means not found or a failed query; the text
					// sentinels "not-found" and "network-error" are used from here on.
					if (name == null) {

						name = "not-found";
					
						// try barcodes.upcdatabase.com if (12 or 13 digits)
						if (scanResult.Length == 12 || scanResult.Length == 13) {

							processingLabel.Text = "Searching secondary...";
							await Task.Run (async () => {
								await Task.Delay (1); // fix async warning
								name = lookupBarcodeUPCDatabaseCom (scanResult);
							});

							// if still not found, try barcodes.edamam.com
							if (name == "not-found" || name == "network-error") {

							    processingLabel.Text = "Searching tertiary...";
								await Task.Run (async () => {
									name = await lookupBarcodeEdamamComAsync (scanResult);
								});
							}

						}

						processingSpinner.IsEnabled = false;
						processingPopup.IsVisible = false;

						if (name == "not-found") {
							noticePopup.configure ("Sorry, unable to find this item.", null, null);
							noticePopup.show ();
						} else if (name == "network-error") {
							noticePopup.configure ("Sorry, couldn't contact barcode lookup service at this time.", null, null);
							noticePopup.show ();
						} else {
							// Only names found by the web services are title-cased and written
							// back to the shared table so other devices find them there.
							name = name.ToTitleCase();
							itemDetailModel.Name = name;
							App.itemDAO.Save (item);
						    await Task.Run (async () => {
								await putBarcodeDynamoDB (scanResult, name, language);
							});
						}
				
					} else {
						processingSpinner.IsEnabled = false;
						processingPopup.IsVisible = false;
						itemDetailModel.Name = name;
						App.itemDAO.Save (item);
					}

				} else {
					itemDetailModel.Name = name;
					App.itemDAO.Save (item);
				}

			} else {
				noticePopup.configure ("Sorry, unable to process this barcode.", null, null);
				noticePopup.show ();
			}

		}

		string lookupBarcodeUPCDatabaseCom(string code)
		{
			string name = null;
			// Builds an XML-RPC "lookup" call whose parameter table keys the code as "upc" for 12
			// characters or "ean" for 13.
			XmlRpcRequest xmlRPCRequest = new XmlRpcRequest (ServiceUrls.Upc, null, 5000);
			xmlRPCRequest.MethodName = "lookup";
			var entryInfo = new System.Collections.Hashtable {
				{"rpc_key", "YOUR_UPCDATABASE_RPC_KEY"},
			};
			if (code.Length == 12) {
				entryInfo ["upc"] = code;
			}
			if (code.Length == 13) {
				entryInfo ["ean"] = code;
			}
			xmlRPCRequest.Params.Add (entryInfo);

			XmlRpcResponse xmlRPCResponse = xmlRPCRequest.Send ();
			if (xmlRPCResponse != null) {
				var resp = (System.Collections.Hashtable)xmlRPCResponse.Value;

				// A match needs status "success" (any case) and found true; a non-empty size is
				// appended, so "Cola" with size "12 oz" becomes "Cola, 12 oz".
				if ("success" == resp ["status"].ToString ().ToLower () && (bool)resp ["found"]) {
					name = resp ["description"].ToString ();
					if (resp.ContainsKey ("size") && resp ["size"] != null) {
						string size = resp ["size"].ToString ();
						if (size.Length > 0) {
							name = name + ", " + size;
						}
					}
				} else {
					name = "not-found";
				}

			} else {
				// A null response is reported as a network error, which makes the caller try the
				// third service.
				name = "network-error";
			}

			return name;
		}

		/// <summary>
		/// Returns the label of the first hint's food; a non-success HTTP status or empty hints
		/// give "not-found", and any exception gives "network-error".
		/// </summary>
		async Task<string> lookupBarcodeEdamamComAsync(string code)
		{
			string name;

			try {
				var handler = new HttpClientHandler ();
				var client = new HttpClient (handler);
				Uri uri = new Uri(ServiceUrls.Food + "/api/food-database/v2/parser?upc=" +  code + "&app_id=YOUR_EDAMAM_APP_ID&app_key=YOUR_EDAMAM_APP_KEY");
				HttpResponseMessage response = await client.GetAsync (uri);

				if (response.IsSuccessStatusCode) {
					EdamamResponse parser = Newtonsoft.Json.JsonConvert.DeserializeObject<EdamamResponse> (await response.Content.ReadAsStringAsync());
					if (parser != null && parser.hints!=null && parser.hints.Count > 0 && parser.hints[0].food != null) {
						name = parser.hints [0].food.label;
					} else {
						name = "not-found";
					}
				} else {
					name = "not-found";
				}
			} catch (Exception) {
				name = "network-error";
			}

			return name;
		}
				
		/// <summary>
		/// Returns the Name of the first document whose Code equals the code, fetching only that
		/// attribute; no match or any exception yields null.
		/// </summary>
		private async Task<string> lookupBarcodeDynamoDB (string code)
		{
			Debug.WriteLine ("ItemDetailPage.lookupBarcodeDynamoDB()");

			string name = null;
			try {
				var barcodesTable = Table.LoadTable (AWSUtils.ExpirationsDynamoDbClient, "iw-barcodes");
				QueryOperationConfig config = new QueryOperationConfig ();
				config.Select = SelectValues.SpecificAttributes;
				config.AttributesToGet = new List<string> { "Name" };
				config.Filter = new QueryFilter ("Code", QueryOperator.Equal, new DynamoDBEntry[] { code });
				List<Document> items = await barcodesTable.Query (config).GetRemainingAsync ();

				if (items.Count > 0) {
					name = (string)items [0] ["Name"];
				}
			} catch (Exception e) {
				Debug.WriteLine ("ItemDetailPage.lookupBarcodeDynamoDB ex=" + e.Message);
			}
			Debug.WriteLine ("\tname=" + name);

			return name;
		}

		/// <summary>
		/// Stores code, name and language in the shared table; failures are only logged, so the
		/// caller always continues.
		/// </summary>
		private async Task putBarcodeDynamoDB (string code, string name, string language)
		{
			Debug.WriteLine ("ItemDetailPage.putBarcodeDynamoDB: " + code + " " + name + " " + language);
			try {
				Document document = new Document ();
				document ["Code"] = code;
				document ["Name"] = name;
				document ["Language"] = language;
				var barcodesTable = Table.LoadTable(AWSUtils.ExpirationsDynamoDbClient, "iw-barcodes");
				await barcodesTable.PutItemAsync (document);
			} catch (Exception e) {
				Debug.WriteLine ("ItemDetailPage.putBarcodeDynamoDB ex=" + e.Message);
			}
		}


		void OnSaveSearchNameClicked (object sender, EventArgs e)
		{
			// An empty or null search entry saves the default name "New item".
			if (searchEntry.Text != null && searchEntry.Text.Length > 0) {
				itemDetailModel.Name = searchEntry.Text;
			} else {
				itemDetailModel.Name = "New item";
			}
			App.itemDAO.Save (item);

			searchPopup.IsVisible = false;
			enableToolbarItems ();
		}

		async void OnCategoryLabelClicked (object sender, EventArgs e)
		{
			disableToolbarItems ();

			List<string> pickerList = await InventoryPage.CategoryTreeList ();
			// The item's group id is mapped to its row in the category tree list so the picker
			// opens on the current category.
			int selectedPickerIndex = InventoryPage.itemGroupId_pickerIndexMap [item.GroupId];

			customPicker.configure (pickerList, selectedPickerIndex, OnCategoryPicked, OnCancelPickerClicked, OnOkCategoryPickerClicked);
			customPicker.PickerKey = "Category";
			customPicker.PickerValue = itemDetailModel.Category;

			// Focus is taken off the name and notes inputs before the picker popup is shown.
			nameEntry.Unfocus ();
			notesEditor.Unfocus ();

			pickerPopup.IsVisible = true;
		}

		/// <summary>
		/// Only updates the picker's displayed value; the item's group is not changed here.
		/// </summary>
		void OnCategoryPicked (int selectedPickerIndex)
		{
			customPicker.PickerValue = InventoryPage.pickerIndex_itemGroupMap [selectedPickerIndex].Name;
		}
	}
}

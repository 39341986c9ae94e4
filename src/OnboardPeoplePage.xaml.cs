/*
 * Final step of a multi-page onboarding flow that collects household counts (adults, children,
 * dogs, cats, other pets, vehicles) and the unit system into a shared choices dictionary, then
 * turns all the collected choices into caches and items in the app's database. Counter buttons
 * clamp each count and mirror it into both the dictionary and its label, and Back passes the same
 * dictionary to the previous page so edits survive navigation. When the summary is confirmed,
 * OnOkClicked runs the build on a background task: in mode 0 it wipes and reloads the whole
 * inventory, and in mode 1 it appends numbered caches to the existing one. Pack rows from
 * packItemsDAO are expanded into item quantities by the add*Pack helpers. In mode 1 the stock
 * group tree is first mapped onto existing database groups so missing groups can be created on
 * demand. UI updates from the background task are marshalled back with
 * MainThread.BeginInvokeOnMainThread.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Text.RegularExpressions;
using System.Threading.Tasks;

using Newtonsoft.Json;
using Xamarin.Essentials;
using Xamarin.Forms;
using Xamarin.Forms.Xaml;


namespace Inventory
{
    [XamlCompilation(XamlCompilationOptions.Compile)]
    public partial class OnboardPeoplePage : ContentPage
    {
        /// <summary>
        /// Shared with the other onboarding pages; values are boxed ints and bools read back with
        /// casts, so a missing key or a value of the wrong type throws.
        /// </summary>
        Dictionary<string, object> choices;
        /// <summary>
        /// 0 rebuilds the whole inventory from scratch; 1 adds a new batch of numbered caches to an
        /// existing inventory and relabels the page and button.
        /// </summary>
        int mode;
        /// <summary>
        /// Only assigned in mode 1, when the Shelter-in-place cache is created; the shelter and
        /// disaster helpers then file every item they touch under this cache.
        /// </summary>
        int addCacheId;
        /// <summary>
        /// Opened at the start of the build in OnOkClicked and closed after every pack has been
        /// read, so the add*Pack helpers may only run between those two points.
        /// </summary>
        PackItemsDAO packItemsDAO;
        /// <summary>
        /// Keyed by stock group id from the embedded tree, and filled only by buildStockGroups in
        /// mode 1; mode 0 never reads it.
        /// </summary>
        Dictionary<int, ItemGroupTuple> itemGroupTuples;

        /// <summary>
        /// The choices dictionary must already hold adults, children, dogs, cats, other-pets and
        /// vehicle from earlier pages, otherwise the casts below throw.
        /// </summary>
        public OnboardPeoplePage(Dictionary<string, object> choices, int mode = 0)
        {
            InitializeComponent();

            this.mode = mode;
            if (mode == 1) {
                pageLabel.Text = "4/4";
                buildButton.Text = "ADD";
            }

            this.choices = choices;
            numAdultsLabel.Text = ((int) choices["adults"]).ToString();
            numChildrenLabel.Text = ((int) choices["children"]).ToString();
            numDogsLabel.Text = ((int) choices["dogs"]).ToString();
            numCatsLabel.Text = ((int) choices["cats"]).ToString();
            numOtherPetsLabel.Text = ((int) choices["other-pets"]).ToString();
            vehiclesLayout.IsVisible = (bool) choices["vehicle"];
            // Default of two vehicles when no earlier visit stored a count.
            if (!choices.ContainsKey("vehicles")) {
                choices["vehicles"] = 2;
            }
            // With vehicles enabled the count may not be below one, matching the floor of one kept
            // by OnDecrementVehiclesClicked.
            if ((bool) choices["vehicle"] && (int) choices["vehicles"] < 1) {
                choices["vehicles"] = 1;
            }
            numVehiclesLabel.Text = ((int) choices["vehicles"]).ToString();

            // A choice made earlier in this flow wins over the saved preference, and with neither
            // present the page falls back to imperial; either branch writes choices["metric"], so
            // the key always exists once the page is built.
            if (choices.ContainsKey("metric")) {
                if ((bool) choices["metric"]) {
                    chooseMetric();
                }
                else {
                    chooseImperial();
                }
            }
            else if (Preferences.ContainsKey("metric") && Preferences.Get("metric", false)) {
                chooseMetric();
            }
            else {
                chooseImperial();
            }
        }


        /// <summary>
        /// Swaps the two radio images and records the selection; the "_white" image variants are
        /// picked under the dark OS theme.
        /// </summary>
        private void chooseImperial()
        {
            string suffix = "";
            if (App.Instance.osAppTheme == OSAppTheme.Dark) {
                suffix = "_white";
            }

            imperialButton.Source = "ic_radio_button_checked" + suffix + ".png";
            metricButton.Source = "ic_radio_button_unchecked" + suffix + ".png";
            choices["metric"] = false;
        }


        private void chooseMetric()
        {
            string suffix = "";
            if (App.Instance.osAppTheme == OSAppTheme.Dark) {
                suffix = "_white";
            }

            imperialButton.Source = "ic_radio_button_unchecked" + suffix + ".png";
            metricButton.Source = "ic_radio_button_checked" + suffix + ".png";
            choices["metric"] = true;
        }


        void OnImperialClicked(System.Object sender, System.EventArgs e)
        {
            chooseImperial();
        }


        void OnMetricClicked(System.Object sender, System.EventArgs e)
        {
            chooseMetric();
        }


        /// <summary>
        /// Every person and pet counter below keeps its value within 0..8 and writes it to both the
        /// dictionary and its label, so a tap at a limit leaves the value unchanged.
        /// </summary>
        void OnIncrementAdultsClicked(System.Object sender, System.EventArgs e)
        {
            int numInhabitants = (int) choices["adults"];
            if (numInhabitants < 8) {
                ++numInhabitants;
            }
            choices["adults"] = numInhabitants;
            numAdultsLabel.Text = numInhabitants.ToString();
        }


        void OnDecrementAdultsClicked(System.Object sender, System.EventArgs e)
        {
            int numInhabitants = (int) choices["adults"];
            if (numInhabitants > 0) {
                --numInhabitants;
            }
            choices["adults"] = numInhabitants;
            numAdultsLabel.Text = numInhabitants.ToString();
        }


        void OnIncrementChildrenClicked(System.Object sender, System.EventArgs e)
        {
            int numDependents = (int) choices["children"];
            if (numDependents < 8) {
                ++numDependents;
            }
            choices["children"] = numDependents;
            numChildrenLabel.Text = numDependents.ToString();
        }


        void OnDecrementChildrenClicked(System.Object sender, System.EventArgs e)
        {
            int numDependents = (int) choices["children"];
            if (numDependents > 0) {
                --numDependents;
            }
            choices["children"] = numDependents;
            numChildrenLabel.Text = numDependents.ToString();
        }


        void OnIncrementDogsClicked(System.Object sender, System.EventArgs e)
        {
            int numDogs = (int) choices["dogs"];
            if (numDogs < 8) {
                ++numDogs;
            }
            choices["dogs"] = numDogs;
            numDogsLabel.Text = numDogs.ToString();
        }


        void OnDecrementDogsClicked(System.Object sender, System.EventArgs e)
        {
            int numDogs = (int) choices["dogs"];
            if (numDogs > 0) {
                --numDogs;
            }
            choices["dogs"] = numDogs;
            numDogsLabel.Text = numDogs.ToString();
        }


        void OnIncrementCatsClicked(System.Object sender, System.EventArgs e)
        {
            int numCats = (int) choices["cats"];
            if (numCats < 8) {
                ++numCats;
            }
            choices["cats"] = numCats;
            numCatsLabel.Text = numCats.ToString();
        }


        void OnDecrementCatsClicked(System.Object sender, System.EventArgs e)
        {
            int numCats = (int) choices["cats"];
            if (numCats > 0) {
                --numCats;
            }
            choices["cats"] = numCats;
            numCatsLabel.Text = numCats.ToString();
        }


        void OnIncrementOtherPetsClicked(System.Object sender, System.EventArgs e)
        {
            int numOtherPets = (int) choices["other-pets"];
            if (numOtherPets < 8) {
                ++numOtherPets;
            }
            choices["other-pets"] = numOtherPets;
            numOtherPetsLabel.Text = numOtherPets.ToString();
        }


        void OnDecrementOtherPetsClicked(System.Object sender, System.EventArgs e)
        {
            int numOtherPets = (int) choices["other-pets"];
            if (numOtherPets > 0) {
                --numOtherPets;
            }
            choices["other-pets"] = numOtherPets;
            numOtherPetsLabel.Text = numOtherPets.ToString();
        }


        void OnIncrementVehiclesClicked(System.Object sender, System.EventArgs e)
        {
            int numVehicles = (int) choices["vehicles"];
            if (numVehicles < 8) {
                ++numVehicles;
            }
            choices["vehicles"] = numVehicles;
            numVehiclesLabel.Text = numVehicles.ToString();
        }


        /// <summary>
        /// Unlike the other counters, vehicles cannot go below 1, because this counter is only
        /// visible when a vehicle was chosen.
        /// </summary>
        void OnDecrementVehiclesClicked(System.Object sender, System.EventArgs e)
        {
            int numVehicles = (int) choices["vehicles"];
            if (numVehicles > 1) {
                --numVehicles;
            }
            choices["vehicles"] = numVehicles;
            numVehiclesLabel.Text = numVehicles.ToString();
        }


        /// <summary>
        /// Only a button whose StyleId is "pets" sets a title and text; any other sender opens the
        /// popup with whatever text it already held.
        /// </summary>
        void OnInfoClicked(System.Object sender, System.EventArgs e)
        {
            ImageButton button = (ImageButton) sender;

            if (button.StyleId == "pets") {
                titleLabel.Text = "Pets";
                infoLabel.Text = "Pet owners have to make special considerations for their animals during a disaster. Our shelter-in-place pet additions will help keep your pet hydrated, fed, and healthy during such events. Our bug-out bag pet additions will help you and your pet in the event of evacuation.\n\nNote that for dogs, we're assuming a medium-sized, ~60 lb dog. Adjust our recommendations as required for your dog size.\n\nThe \"Other\" pet counter will create caches for whatever pets you may have, to act as placeholders for you to fill in with your pet's particular needs.";
            }

            infoPopup.IsVisible = true;
        }


        void OnOkInfoClicked(System.Object sender, System.EventArgs e)
        {
            infoPopup.IsVisible = false;
        }


        void OnBackClicked(System.Object sender, System.EventArgs e)
        {
            // The same dictionary and mode are handed back so the previous page sees everything
            // chosen here.
            Application.Current.MainPage = new OnboardPortablesPage(choices, mode);
        }


        void OnFinishClicked(System.Object sender, System.EventArgs e)
        {
            // A count left over from the constructor's default of 2 would otherwise reach the
            // summary and the vehicle kit build.
            if (!(bool) choices["vehicle"]) {
                // Just to make certain
                choices["vehicles"] = 0;
            }

            showSummary();
        }


        /// <summary>
        /// Runs the whole build on a worker thread after the summary is confirmed; labels and grids
        /// are only touched through BeginInvokeOnMainThread because the lambda is off the UI
        /// thread.
        /// </summary>
        async void OnOkClicked(object sender, EventArgs e)
        {
            buildingLabel.Text = mode == 0 ? "Building your target inventory" : "Adding caches";

            summaryPopup.IsVisible = false;
            buildingPopup.IsVisible = true;
            buildingSpinner.IsEnabled = true;
            await Task.Delay(1);  // Seems to be required to get spinner to come up

            // Persists the unit choice so a later onboarding pass can use it when choices has no
            // "metric" key.
            Preferences.Set("metric", (bool) choices["metric"]);


            await Task.Run(async () => {
                // Suffix number shared by every cache created in this batch; it stays 1 in mode 0,
                // where names carry no suffix.
                int highestIndex = 1;
                List<string> cachesCreatedList = new List<string>();

                // Mode 0 deletes items, groups and caches before reloading the stock group tree,
                // but only when at least one group exists.
                if (mode == 0) {
                    if (App.itemGroupDAO.Count() > 0) {
                        MainThread.BeginInvokeOnMainThread(() => statusLabel.Text = "Deleting inventory...");
                        App.itemDAO.Delete();
                        App.itemGroupDAO.Delete();
                        App.cacheDAO.Delete();
                    }
                    MainThread.BeginInvokeOnMainThread(() => statusLabel.Text = "Loading databases...");
                    await StartPage.loadStockGroupTree().ConfigureAwait(false);
                    // Groups 56, 57, 58 and 61 are removed unless firearms or zombie preparation
                    // was selected.
                    if (!(bool) choices["firearms"] && !(bool) choices["zombie"]) {
                        App.itemGroupDAO.Delete(56, -1, false);
                        App.itemGroupDAO.Delete(57, -1, false);
                        App.itemGroupDAO.Delete(58, -1, false);
                        App.itemGroupDAO.Delete(61, -1, false);
                    }
                }
                else {
                    MainThread.BeginInvokeOnMainThread(() => statusLabel.Text = "Loading databases...");
                    // Maps the stock tree onto the existing database groups so items can be filed
                    // under matching groups without wiping anything.
                    buildStockGroups();

                    // Get highestIndex for cache naming
                    Regex r = new Regex(@"#\d+$");  //esape char '\' with @
                    // Scans every cache name for a trailing "#<digits>" and keeps the largest;
                    // e.g. names "Shelter-in-place #3" and "Bug-out bag #2" give 3, and the batch
                    // below is then numbered #4, while with no numbered names it is numbered #2.
                    IEnumerable<Cache> cacheList = App.cacheDAO.Get();

                    foreach (Cache cache in cacheList) {
                        Match match = r.Match(cache.Name.Trim());
                        if (match.Success) {
                            int index = Int32.Parse(match.Value.Substring(1));
                            if (index > highestIndex) {
                                highestIndex = index;
                            }
                        }
                    }

                    highestIndex++;  // increment highest index one for this new batch of caches
                }


                // The bundled reference and pack databases are copied before any pack is read, and
                // the stored db-version is set to match them.
                IFileHelper fileHelper = DependencyService.Get<IFileHelper>();
                fileHelper.CopyDatabaseFromBundle("ItemsReference.db3");
                fileHelper.CopyDatabaseFromBundle("PackItems.db3");
                Preferences.Set("db-version", App.LATEST_DB_VERSION);


                int numAdults = (int) choices["adults"];
                int numChildren = (int) choices["children"];
                int numDogs = (int) choices["dogs"];
                int numCats = (int) choices["cats"];
                int numOtherPets = (int) choices["other-pets"];

                // Opened here and closed after the last kit is built; every add*Pack call depends
                // on it.
                packItemsDAO = new PackItemsDAO();
                if ((bool) choices["shelter-in-place"]) {
                    MainThread.BeginInvokeOnMainThread(() => statusLabel.Text = "Adding shelter-in-place items...");

                    Cache cache;
                    // In mode 0 no cache is created, because the shelter helpers put new items
                    // into cache 1 and the name is only listed for the summary; mode 1 creates a
                    // numbered cache whose id the helpers read from addCacheId.
                    if (mode == 0) {
                        cachesCreatedList.Add("Shelter-in-place");
                    }
                    else {
                        String cacheName = "Shelter-in-place #" + highestIndex.ToString();
                        cache = App.cacheDAO.Create(cacheName);
                        cachesCreatedList.Add(cacheName);
                        addCacheId = cache.Id;
                    }
                    // Only the first true duration flag is used. Longer durations add cumulative
                    // packs (1, then 2, then 3), optionally 32 for firearms, then 4, 5, 6. Each
                    // pack's quantities are added on top of what earlier packs already set.
                    if ((bool) choices["2-week"]) {
                        addShelterInPlacePack(1, numAdults, numChildren);
                        if ((bool) choices["firearms"]) {
                            addShelterInPlacePack(32, numAdults, numChildren);
                        }
                        addShelterInPlacePack(4, numAdults, numChildren);
                    }
                    else if ((bool) choices["1-month"]) {
                        addShelterInPlacePack(1, numAdults, numChildren);
                        addShelterInPlacePack(2, numAdults, numChildren);
                        if ((bool) choices["firearms"]) {
                            addShelterInPlacePack(32, numAdults, numChildren);
                        }
                        addShelterInPlacePack(4, numAdults, numChildren);
                        addShelterInPlacePack(5, numAdults, numChildren);
                    }
                    else if ((bool) choices["2-month"]) {
                        addShelterInPlacePack(1, numAdults, numChildren);
                        addShelterInPlacePack(2, numAdults, numChildren);
                        addShelterInPlacePack(3, numAdults, numChildren);
                        if ((bool) choices["firearms"]) {
                            addShelterInPlacePack(32, numAdults, numChildren);
                        }
                        addShelterInPlacePack(4, numAdults, numChildren);
                        addShelterInPlacePack(5, numAdults, numChildren);
                        addShelterInPlacePack(6, numAdults, numChildren);
                    }

                    // Disaster packs merge by maximum instead of by sum, so an item also present
                    // in a shelter pack keeps the larger quantity rather than being counted twice.
                    if ((bool) choices["earthquake"]) {
                        addDisasterPack(8, numAdults, numChildren);
                    }
                    if ((bool) choices["winter"]) {
                        addDisasterPack(19, numAdults, numChildren);
                    }
                    if ((bool) choices["hurricane"]) {
                        addDisasterPack(10, numAdults, numChildren);
                    }
                    if ((bool) choices["nuclear"]) {
                        addDisasterPack(17, numAdults, numChildren);
                    }

                    // Each first-aid kit gets its own cache and is filled from three packs with
                    // zero person counts; in mode 1 the name gets the batch suffix, e.g.
                    // "First-aid kit, Deluxe #4".
                    String kitName = "First-aid kit, Deluxe";
                    if (mode == 1) {
                        kitName += " #" + highestIndex.ToString();
                    }
                    cache = App.cacheDAO.Create(kitName);
                    cachesCreatedList.Add(kitName);
                    addCachePack(14, 0, 0, cache.Id);  // Deluxe
                    addCachePack(15, 0, 0, cache.Id);  // Small deluxe
                    addCachePack(16, 0, 0, cache.Id);  // Large deluxe

                    // Pet items go to the same place as the shelter items. The pet count is passed
                    // as the adult count with zero children, and addCounts false makes a
                    // fixed-count item take the count of the last pack that lists it instead of a
                    // sum.
                    if (numDogs + numCats + numOtherPets > 0)
                    {
                        MainThread.BeginInvokeOnMainThread(() => statusLabel.Text = "Adding pet items...");
                        if ((bool) choices["2-week"]) {
                            addShelterInPlacePack(37, numDogs, 0, false);  // Dog, 2 weeks
                            addShelterInPlacePack(43, numCats, 0, false);  // Cat, 2 weeks
                            addShelterInPlacePack(47, numOtherPets, 0, false);  // Other pet, 2 weeks
                        }
                        else if ((bool) choices["1-month"]) {
                            addShelterInPlacePack(37, numDogs, 0, false);  // Dog, 2 weeks
                            addShelterInPlacePack(38, numDogs, 0, false);  // Dog, 1 month
                            addShelterInPlacePack(43, numCats, 0, false);  // Cat, 2 weeks
                            addShelterInPlacePack(44, numCats, 0, false);  // Cat, 1 month
                            addShelterInPlacePack(47, numOtherPets, 0, false);  // Other pet, 2 weeks
                        }
                        else if ((bool) choices["2-month"]) {
                            addShelterInPlacePack(37, numDogs, 0, false);  // Dog, 2 weeks
                            addShelterInPlacePack(38, numDogs, 0, false);  // Dog, 1 month
                            addShelterInPlacePack(39, numDogs, 0, false);  // Dog, 2 months
                            addShelterInPlacePack(43, numCats, 0, false);  // Cat, 2 weeks
                            addShelterInPlacePack(44, numCats, 0, false);  // Cat, 1 month
                            addShelterInPlacePack(45, numCats, 0, false);  // Cat, 2 months
                            addShelterInPlacePack(47, numOtherPets, 0, false);  // Other pet, 2 weeks
                        }

                        kitName = "First-aid kit, Pets";
                        if (mode == 1) {
                            kitName += " #" + highestIndex.ToString();
                        }
                        cache = App.cacheDAO.Create(kitName);
                        cachesCreatedList.Add(kitName);
                        addCachePack(41, 0, 0, cache.Id);  // First aid kit, pet
                    }
                }

                // Each remaining kit helper creates its own caches and returns their names, which
                // are appended in this order to the summary list.
                if ((bool) choices["zombie"]) {
                    MainThread.BeginInvokeOnMainThread(() => statusLabel.Text = "Building zombie apocalypse kits...");
                    // Zombie kits are sized by adults plus children combined.
                    List<string> kits = addZombieKit(numAdults + numChildren, mode, highestIndex);
                    cachesCreatedList.AddRange(kits);
                }

                if ((bool) choices["bugout-bag"]) {
                    MainThread.BeginInvokeOnMainThread(() => statusLabel.Text = "Building bug-out bags...");
                    List<string> kits = addBugoutBagKits(numAdults, numChildren, numDogs, numCats, mode, highestIndex);
                    cachesCreatedList.AddRange(kits);
                }

                if ((bool) choices["get-home-bag"]) {
                    MainThread.BeginInvokeOnMainThread(() => statusLabel.Text = "Building get-home bags...");
                    List<string> kits = addGetHomeBagKits(numAdults, mode, highestIndex);
                    cachesCreatedList.AddRange(kits);
                }

                if ((bool) choices["edc"]) {
                    MainThread.BeginInvokeOnMainThread(() => statusLabel.Text = "Building every-day carry kits...");
                    List<string> kits = addDailyCarryKits(numAdults, mode, highestIndex);
                    cachesCreatedList.AddRange(kits);
                }

                if ((bool) choices["vehicle"]) {
                    MainThread.BeginInvokeOnMainThread(() => statusLabel.Text = "Building vehicle kits...");
                    int numVehicles = (int) choices["vehicles"];
                    List<string> kits = addVehicleKits(numVehicles, mode, highestIndex);
                    cachesCreatedList.AddRange(kits);
                }

                // Closed only after every helper that reads pack rows has run.
                packItemsDAO.Close();

                StartPage.advanceWolfyFSM(StartPage.WOLFY_FINISH);

                // Builds one auto-height grid row per created cache, a bullet in column 0 and the
                // name in column 1, then swaps the building popup for the caches popup.
                MainThread.BeginInvokeOnMainThread(() => {
                    int row = 0;
                    foreach (String cacheName in cachesCreatedList) {
                        cachesGrid.RowDefinitions.Add(new RowDefinition { Height = GridLength.Auto });
                        cachesGrid.Children.Add(new Label { Text = "• " }, 0, row);
                        cachesGrid.Children.Add(new Label { Text = cacheName }, 1, row);
                        ++row;
                    }

                    buildingPopup.IsVisible = false;
                    buildingSpinner.IsEnabled = false;
                    cachesPopup.IsVisible = true;
                });
            });
        }


        /// <summary>
        /// Expands one pack into item quantities, keyed by item name in cache 1 (mode 0) or by name
        /// within addCacheId (mode 1). A row is used when it has a fixed Count. Otherwise it is
        /// skipped if there are no children and PerAdult is under 0.001, or if there are no adults
        /// and PerChild is under 0.001. A new item takes its units and notes from the reference
        /// row.
        /// </summary>
        void addShelterInPlacePack(int packId, int numAdults, int numChildren, Boolean addCounts = true)
        {
            foreach (PackItems item in packItemsDAO.Get(packId)) {
                if (item.Count != 0 ||
                    !(numChildren < 1 && item.PerAdult < 0.001) &&
                    !(numAdults < 1 && item.PerChild < 0.001)) {
                    ItemsReference itemRef = App.itemsReferenceDAO.Get(item.ItemId);
                    Item dbItem;
                    if (mode == 0) {
                        dbItem = App.itemDAO.GetForName(itemRef.Name);
                        if (dbItem == null) {
                            dbItem = App.itemDAO.Create(itemRef.Name, itemRef.CategoryId, 0);
                            dbItem.CacheId = 1;
                            dbItem.Units = itemRef.DefaultUnits;
                            dbItem.Notes = itemRef.Notes;
                        }
                    }
                    else {
                        // Creates any missing group chain for the item's category first, so the
                        // group id looked up just below exists.
                        buildItemGroupBranch(itemRef);
                        dbItem = App.itemDAO.GetForNameForCacheId(itemRef.Name, addCacheId);
                        if (dbItem == null) {
                            dbItem = App.itemDAO.Create(itemRef.Name, itemGroupTuples[itemRef.CategoryId].Id(), 0);
                            dbItem.CacheId = addCacheId;
                            dbItem.Units = itemRef.DefaultUnits;
                            dbItem.Notes = itemRef.Notes;
                        }
                    }

                    // Fixed counts are added to the current quantity, or replace it when addCounts
                    // is false. Per-person rates are rounded up separately for adults and
                    // children: 2 adults at 1.5 give 3 and 1 child at 0.5 gives 1, adding 4.
                    if (item.Count != 0)
                    {
                        if (addCounts) {
                            dbItem.DesiredQuantity += item.Count;
                        }
                        else {
                            dbItem.DesiredQuantity = item.Count;
                        }
                    }
                    else
                    {
                        dbItem.DesiredQuantity += (int) Math.Ceiling(numAdults * item.PerAdult);
                        dbItem.DesiredQuantity += (int) Math.Ceiling(numChildren * item.PerChild);
                    }

                    App.itemDAO.Save(dbItem);
                }
            }
        }


        /// <summary>
        /// Reads the embedded stock-group-tree.json, deserializes it and rebuilds itemGroupTuples
        /// from scratch. Each root starts as matchable against the database.
        /// </summary>
        void buildStockGroups()
        {
            var assembly = typeof(StartPage).GetTypeInfo().Assembly;
            Stream stream = assembly.GetManifestResourceStream("Inventory.stock-group-tree.json");

            var jsonTreeString = "";
            using (var reader = new System.IO.StreamReader(stream))
            {
                jsonTreeString = reader.ReadToEnd();
            }

            Inventory inventory = JsonConvert.DeserializeObject<Inventory>(jsonTreeString);

            itemGroupTuples = new Dictionary<int, ItemGroupTuple> {};
            foreach (ItemGroup stockItemGroup in inventory.rootGroups) {
                buildStockGroupsHelper(stockItemGroup, true);
            }
        }


        /// <summary>
        /// Records every stock group in the map and, while its ancestors matched, looks for a
        /// database group with the same name under the mapped parent. After the first miss,
        /// inBranch is false for that whole subtree, so descendants are recorded without a database
        /// group. A stock id seen twice makes Dictionary.Add throw.
        /// </summary>
        void buildStockGroupsHelper(ItemGroup stockItemGroup, Boolean inBranch)
        {
            itemGroupTuples.Add(stockItemGroup.Id, new ItemGroupTuple {stockItemGroup = stockItemGroup});

            if (inBranch) {
                int parentId = stockItemGroup.ParentId;
                if (parentId != 0) {
// NOTE: This only works because the root categories/item groups were added in the same===order in the corresponding tables.
//       If length of ID changes, just use join of parent ID, name to determine if match.
                    parentId = itemGroupTuples[parentId].Id();
                }
                // A parent id of 0 marks a root group, so roots are looked up by name with parent
                // 0.
                ItemGroup dbItemGroup = App.itemGroupDAO.GetForNameForParentId(stockItemGroup.Name,
                                                                               parentId);
                if (dbItemGroup != null) {
                    itemGroupTuples[stockItemGroup.Id].dbItemGroup = dbItemGroup;
                }
                else {
                    inBranch = false;
                }
            }

            foreach (ItemGroup child in stockItemGroup.ChildGroups) {
                buildStockGroupsHelper(child, inBranch);
            }
        }


        /// <summary>
        /// Ensures the database holds the full group chain for an item's category. The chain is
        /// collected from the category up to its root, then popped from the root down, so each
        /// parent gets its database group before its child asks for the parent's Id().
        /// </summary>
        void buildItemGroupBranch(ItemsReference refItem)
        {
            ItemGroupTuple catTuple = itemGroupTuples[refItem.CategoryId];
            ItemGroup dbCatgory = catTuple.dbItemGroup;  // could have been preserved when we discarded DB
            if (dbCatgory == null) {
                // Build stack of needed branch
                Stack<ItemGroupTuple> branch = new Stack<ItemGroupTuple>();
                branch.Push(catTuple);  // Bottom
                // Climbs by stock ParentId until a root (ParentId 0) is reached; each ancestor
                // must be in itemGroupTuples or the lookup throws.
                while (catTuple.stockItemGroup.ParentId != 0) {
                    catTuple = itemGroupTuples[catTuple.stockItemGroup.ParentId];
                    branch.Push(catTuple);
                }

                // Expand branch
                while (branch.Count > 0) {
                    catTuple = branch.Pop();
                    // Groups already matched by buildStockGroupsHelper or created earlier in this
                    // build are kept; only the missing ones are created, with the stock Order and
                    // the mapped parent.
                    if (catTuple.dbItemGroup == null) {
                        dbCatgory = App.itemGroupDAO.Create(catTuple.stockItemGroup.Name);
                        if (catTuple.stockItemGroup.ParentId > 0) {
                            dbCatgory.ParentId = itemGroupTuples[catTuple.stockItemGroup.ParentId].Id();
                        }
                        dbCatgory.Order = catTuple.stockItemGroup.Order;
                        App.itemGroupDAO.Save(dbCatgory);
                        catTuple.dbItemGroup = dbCatgory;
                    }
                }
            }
        }


        /// <summary>
        /// Same row filter, item lookup and item creation as addShelterInPlacePack, but the
        /// quantity is raised to the pack's value and never summed. With an existing quantity of 10
        /// and a pack needing ceil(2*1.5)+ceil(1*0.5)=4, it stays 10.
        /// </summary>
        void addDisasterPack(int packId, int numAdults, int numChildren)
        {
            foreach (PackItems item in packItemsDAO.Get(packId)) {
                if (item.Count != 0 ||
                    !(numChildren < 1 && item.PerAdult < 0.001) &&
                    !(numAdults < 1 && item.PerChild < 0.001)) {

                    ItemsReference itemRef = App.itemsReferenceDAO.Get(item.ItemId);
                    Item dbItem;
                    if (mode == 0) {
                        dbItem = App.itemDAO.GetForName(itemRef.Name);
                        if (dbItem == null) {
                            dbItem = App.itemDAO.Create(itemRef.Name, itemRef.CategoryId, 0);
                            dbItem.CacheId = 1;
                            dbItem.Units = itemRef.DefaultUnits;
                            dbItem.Notes = itemRef.Notes;
                        }
                    }
                    else {
                        buildItemGroupBranch(itemRef);
                        dbItem = App.itemDAO.GetForNameForCacheId(itemRef.Name, addCacheId);
                        if (dbItem == null) {
                            dbItem = App.itemDAO.Create(itemRef.Name,
                                                        itemGroupTuples[itemRef.CategoryId].Id(), 0);
                            dbItem.CacheId = addCacheId;
                            dbItem.Units = itemRef.DefaultUnits;
                            dbItem.Notes = itemRef.Notes;
                        }
                    }

                    if (item.Count != 0)
                    {
                        dbItem.DesiredQuantity = Math.Max(dbItem.DesiredQuantity, item.Count);
                    }
                    else
                    {
                        dbItem.DesiredQuantity = Math.Max(
                            dbItem.DesiredQuantity,
                            (int)Math.Ceiling(numAdults * item.PerAdult) +
                            (int)Math.Ceiling(numChildren * item.PerChild));
                    }

                    App.itemDAO.Save(dbItem);
                }
            }
        }


        /// <summary>
        /// Creates one shared "Misc" cache from pack 7 and then one cache per person from pack 20,
        /// numbered from 1, and returns their names in creation order. The mode parameter here
        /// shadows the field. With 3 persons in mode 1 and index 4, the names run from "Zombie
        /// apocalypse - Misc #4" to "Zombie apocalypse - Person 3 #4".
        /// </summary>
        List<string> addZombieKit(int numPersons, int mode, int highestIndex)
        {
            List<string> cachesAdded = new List<string>();

            String cacheName = "Zombie apocalypse - Misc";
            if (mode == 1) {
                cacheName += " #" + highestIndex.ToString();
            }
            Cache cache = App.cacheDAO.Create(cacheName);
            cachesAdded.Add(cacheName);
            addCachePack(7, 0, 0, cache.Id);

            // With zero persons, only the Misc cache is created.
            for (int i = 0; i < numPersons; ++i)
            {
                cacheName = "Zombie apocalypse - Person " + (i + 1).ToString();
                if (mode == 1) {
                    cacheName += " #" + highestIndex.ToString();
                }
                cache = App.cacheDAO.Create(cacheName);
                cachesAdded.Add(cacheName);
                addCachePack(20, 1, 0, cache.Id);
            }

            return cachesAdded;
        }
    }
}

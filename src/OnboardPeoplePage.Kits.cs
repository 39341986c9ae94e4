/*
 * Creates inventory caches of suggested items for onboarding, and drives the page's summary and
 * confirmation popups. The bug-out, get-home, every-day carry and vehicle builders each create
 * named caches through App.cacheDAO and collect the names they create. They fill each cache by
 * calling addCachePack with pack ids, and addCachePack turns the pack's entries into saved items
 * with desired quantities. Every method reads the shared choices lookup for the user's selections.
 * When mode is 1, cache names get " #" plus highestIndex, and items are filed under item groups
 * rather than plain categories. showSummary renders the same choices into labels, and the click
 * handlers move between popups and finally replace the application's main page.
 */
using System;
using System.Collections.Generic;
using CsvHelper;
using CsvHelper.Configuration;
using Xamarin.Essentials;
using Xamarin.Forms;
using System.Threading.Tasks;

namespace Inventory
{
    public partial class OnboardPeoplePage : ContentPage
    {
        /// <summary>
        /// Builds bug-out bag caches for one level, chosen by the first true flag among minimum,
        /// comfort and deluxe in that order, then adds pet bags. Names are returned in creation
        /// order: the shared first-aid cache, one per adult, one per child, then the pet caches. If
        /// no level flag is true, only pet bags can be made.
        /// </summary>
        private List<string> addBugoutBagKits(int numAdults, int numChildren, int numDogs, int numCats, int mode, int highestIndex)
        {
            var results = new List<string>();
            if ((bool)choices["minimum"])
            {
                var name = "Bug-out bag - First-aid kit, Minimum";
                // In mode 1 the suffix tags every name from this run; for example, highestIndex 3
                // gives "Bug-out bag - First-aid kit, Minimum #3".
                if (mode == 1) {
                    name = name + " #" + highestIndex.ToString();
                }
                Cache combinedcache = App.cacheDAO.Create(name);
                results.Add(name);
                // The shared first-aid cache passes zero people, so it gets pack 14's fixed-count
                // entries plus any per-head entries that set both a per-adult and a per-child
                // rate. Those per-head entries get a desired quantity of 0.
                addCachePack(14, 0, 0, combinedcache.Id);
                for (int i=0;i<numAdults;i++)
                {
                    name = "Bug-out bag, Minimum - Adult " + (i + 1).ToString();
                    if (mode == 1) {
                        name = name + " #" + highestIndex.ToString();
                    }
                    var cache = App.cacheDAO.Create(name);
                    results.Add(name);
                    // Only the first adult (i==0) is prime, so pack 11's fixed-count items land
                    // once, in that bag. Each adult bag gets per-head quantities computed for
                    // exactly one person.
                    addCachePack(11, 1, 0, cache.Id, i==0);
                    // The disaster packs use the default prime of true, so their fixed-count
                    // entries are repeated in every adult and child bag.
                    addBugoutDisasterKit(1, 0, cache.Id);
                }
                for (int i=0;i<numChildren;i++)
                {
                    name = "Bug-out bag, Minimum - Child " + (i + 1).ToString();
                    if (mode == 1) {
                        name = name + " #" + highestIndex.ToString();
                    }
                    var cache = App.cacheDAO.Create(name);
                    results.Add(name);
                    // Children are never prime, so a child's bag gets only the per-child share of
                    // pack 11. With zero adults, no bag receives pack 11's fixed-count items.
                    addCachePack(11, 0, 1, cache.Id, false);
                    addBugoutDisasterKit(0, 1, cache.Id);
                }
            }
            else if((bool)choices["comfort"])
            {
                var name = "Bug-out bag - First-aid kit, Comfort";
                if (mode == 1) {
                    name = name + " #" + highestIndex.ToString();
                }
                Cache combinedcache = App.cacheDAO.Create(name);
                results.Add(name);
                addCachePack(14, 0, 0, combinedcache.Id);
                // Comfort adds pack 15 to the shared first-aid cache on top of the minimum level's
                // pack 14.
                addCachePack(15, 0, 0, combinedcache.Id);
                for (int i=0;i<numAdults;i++)
                {
                    name = "Bug-out bag, Comfort - Adult " + (i + 1).ToString();
                    if (mode == 1) {
                        name = name + " #" + highestIndex.ToString();
                    }
                    var cache = App.cacheDAO.Create(name);
                    results.Add(name);
                    // Comfort adults get packs 11 and 12, each prime only for the first adult.
                    addCachePack(11, 1, 0, cache.Id, i ==0);
                    addCachePack(12, 1, 0, cache.Id, i ==0);
                    // Firearm packs go only into adult bags. Prime defaults to true here, so every
                    // adult bag gets pack 33's fixed-count entries.
                    if((bool)choices["firearms"])
                    {
                        addCachePack(33, 1, 0, cache.Id);
                    }
                    addBugoutDisasterKit(1, 0, cache.Id);
                }
                for (int i=0;i<numChildren;i++)
                {
                    name = "Bug-out bag, Comfort - Child " + (i + 1).ToString();
                    if (mode == 1) {
                        name = name + " #" + highestIndex.ToString();
                    }
                    var cache = App.cacheDAO.Create(name);
                    results.Add(name);
                    // Comfort children get pack 12 only, while adults also get pack 11.
                    addCachePack(12, 0, 1, cache.Id, false);
                    addBugoutDisasterKit(0, 1, cache.Id);
                }
            }
            else if((bool)choices["deluxe"])
            {
                var name = "Bug-out bag - First-aid kit, Deluxe";
                if (mode == 1) {
                    name = name + " #" + highestIndex.ToString();
                }
                Cache combinedcache = App.cacheDAO.Create(name);
                results.Add(name);
                addCachePack(14, 0, 0, combinedcache.Id);
                addCachePack(15, 0, 0, combinedcache.Id);
                // Deluxe adds pack 16, so its shared first-aid cache holds packs 14, 15 and 16.
                addCachePack(16, 0, 0, combinedcache.Id);
                for (int i=0;i<numAdults;i++)
                {
                    name = "Bug-out bag, Deluxe - Adult " + (i + 1).ToString();
                    if (mode == 1) {
                        name = name + " #" + highestIndex.ToString();
                    }
                    var cache = App.cacheDAO.Create(name);
                    results.Add(name);
                    addCachePack(11, 1, 0, cache.Id, i==0);
                    addCachePack(12, 1, 0, cache.Id, i ==0);
                    addCachePack(13, 1, 0, cache.Id, i ==0);
                    if((bool)choices["firearms"])
                    {
                        addCachePack(33, 1, 0, cache.Id);
                        addCachePack(34, 1, 0, cache.Id);
                    }
                    addBugoutDisasterKit(1, 0, cache.Id);
                }
                for (int i=0;i<numChildren;i++)
                {
                    name = "Bug-out bag, Deluxe - Child " + (i + 1).ToString();
                    if (mode == 1) {
                        name = name + " #" + highestIndex.ToString();
                    }
                    var cache = App.cacheDAO.Create(name);
                    results.Add(name);
                    // Deluxe children get pack 13 only, while deluxe adults get packs 11, 12 and
                    // 13.
                    addCachePack(13, 0, 1, cache.Id, false);
                    addBugoutDisasterKit(0, 1, cache.Id);
                }
            }
            // Pet bags are built whatever level flag was set, including when none was.
            if(numDogs + numCats > 0)
            {
                // Marshals the label update onto the UI thread, so it happens there even when this
                // method runs on a worker thread.
                Xamarin.Essentials.MainThread.BeginInvokeOnMainThread(() =>
                {
                    statusLabel.Text = "Building pet bug-out bags...";
                });
                var name = "Bug-out bag - First-aid kit, Pets";
                if (mode == 1) {
                    name = name + " #" + highestIndex.ToString();
                }
                Cache combinedcache = App.cacheDAO.Create(name);
                results.Add(name);
                addCachePack(42, 0, 0, combinedcache.Id);
                // One prime flag is shared by both loops, so the fixed-count items of pack 40 or
                // 46 go only into the first pet bag made. That is the first dog's bag, or the
                // first cat's if there are no dogs.
                bool prime = true;
                for (int i=0;i<numDogs;i++)
                {
                    // Pet bags carry "Deluxe" in their names whatever level was chosen.
                    name = "Bug-out bag, Deluxe - Dog " + (i + 1).ToString();
                    if (mode == 1) {
                        name = name + " #" + highestIndex.ToString();
                    }
                    var cache = App.cacheDAO.Create(name);
                    results.Add(name);
                    // Each pet passes 1 as the adult count, so the pack's per-adult rates act as
                    // per-animal amounts.
                    addCachePack(40, 1, 0, cache.Id, prime);
                    prime = false;
                }
                for (int i = 0; i < numCats; i++)
                {
                    name = "Bug-out bag, Deluxe - Cat " + (i + 1).ToString();
                    if (mode == 1) {
                        name = name + " #" + highestIndex.ToString();
                    }
                    var cache = App.cacheDAO.Create(name);
                    results.Add(name);
                    addCachePack(46, 1, 0, cache.Id, prime);
                    prime = false;
                }
            }
            return results;
        }
        /// <summary>
        /// Adds one pack to a bug-out bag for each true flag among hurricane, nuclear and winter,
        /// scaled by the counts given. The callers shown pass one adult or one child. Prime stays
        /// at its default of true, so fixed-count entries go into every bag.
        /// </summary>
        private void addBugoutDisasterKit(int numAdults, int numChildren, int cacheId)
        {
            if ((bool)choices["hurricane"])
            {
                addCachePack(21, numAdults, numChildren, cacheId);
            }
            if ((bool)choices["nuclear"])
            {
                addCachePack(23, numAdults, numChildren, cacheId);
            }
            if ((bool)choices["winter"])
            {
                addCachePack(25, numAdults, numChildren, cacheId);
            }
        }
        /// <summary>
        /// For each adult, creates the person's bag and then a "Boo boo kit" cache, so the list
        /// holds 2 × numAdults names, alternating. No get-home bags are made for children.
        /// </summary>
        private List<string> addGetHomeBagKits(int numAdults, int mode, int highestIndex)
        {
            var results = new List<string>();
            for (int i=0;i<numAdults;i++)
            {
                var name = "Get-home bag - Person " + (i + 1).ToString();
                if (mode == 1) {
                    name = name + " #" + highestIndex.ToString();
                }
                var cache = App.cacheDAO.Create(name);
                results.Add(name);
                // Passing zero people keeps pack 27's fixed-count entries and drops per-head
                // entries, unless both of an entry's rates are set; such entries get a desired
                // quantity of 0.
                addCachePack(27, 0, 0, cache.Id);
                if ((bool)choices["firearms"])
                {
                    addCachePack(35, 1, 0, cache.Id);
                }
                // Uses the get-home variants of the disaster packs (22, 24, 26), always sized for
                // one adult.
                addGetHomeDisasterKit(cache.Id);
                name = "Get-home bag - Boo boo kit " + (i + 1).ToString();
                if (mode == 1) {
                    name = name + " #" + highestIndex.ToString();
                }
                cache = App.cacheDAO.Create(name);
                results.Add(name);
                addCachePack(31, 0, 0, cache.Id);
            }
            return results;
        }
        private void addGetHomeDisasterKit(int cacheId)
        {
            if ((bool)choices["hurricane"])
            {
                addCachePack(22, 1, 0, cacheId);
            }
            if ((bool)choices["nuclear"])
            {
                addCachePack(24, 1, 0, cacheId);
            }
            if ((bool)choices["winter"])
            {
                addCachePack(26, 1, 0, cacheId);
            }
        }
        /// <summary>
        /// Has the same two-caches-per-adult shape as addGetHomeBagKits, with pack 28, firearm pack
        /// 36 and no disaster packs. Both builders fill the second cache with pack 31.
        /// </summary>
        private List<string> addDailyCarryKits(int numAdults, int mode, int highestIndex)
        {
            var results = new List<string>();
            for (int i=0;i<numAdults;i++)
            {
                var name = "Every-day carry - Person " + (i + 1).ToString();
                if (mode == 1) {
                    name = name + " #" + highestIndex.ToString();
                }
                var cache = App.cacheDAO.Create(name);
                results.Add(name);
                addCachePack(28, 0, 0, cache.Id);
                if ((bool)choices["firearms"])
                {
                    addCachePack(36, 1, 0, cache.Id);
                }
                name = "Every-day carry - Boo boo kit " + (i + 1).ToString();
                if (mode == 1) {
                    name = name + " #" + highestIndex.ToString();
                }
                cache = App.cacheDAO.Create(name);
                results.Add(name);
                addCachePack(31, 0, 0, cache.Id);
            }
            return results;
        }
        /// <summary>
        /// For each vehicle, creates a gear cache (pack 29, plus 30 under winter) and a first-aid
        /// cache with the same three packs as the deluxe bug-out first-aid kit. Returns 2 ×
        /// numVehicles names.
        /// </summary>
        private List<string> addVehicleKits(int numVehicles, int mode, int highestIndex)
        {
            var results = new List<string>();
            for (int i=0;i<numVehicles;i++)
            {
                var name = "Vehicle " + (i + 1).ToString();
                if (mode == 1) {
                    name = name + " #" + highestIndex.ToString();
                }
                var cache = App.cacheDAO.Create(name);
                results.Add(name);
                addCachePack(29, 0, 0, cache.Id);
                if((bool)choices["winter"])
                {
                    addCachePack(30, 0, 0, cache.Id);
                }
                name = "Vehicle " + (i+1).ToString() + " - First-aid kit, Deluxe";
                if (mode == 1) {
                    name = name + " #" + highestIndex.ToString();
                }
                cache = App.cacheDAO.Create(name);
                results.Add(name);
                addCachePack(14, 0, 0, cache.Id);
                addCachePack(15, 0, 0, cache.Id);
                addCachePack(16, 0, 0, cache.Id);
            }
            return results;
        }
        /// <summary>
        /// Walks the entries of pack packId and creates one item in cache cacheId for each entry it
        /// keeps. A nonzero Count is a fixed quantity. A zero Count means the quantity is computed
        /// from PerAdult and PerChild times the head counts. When prime is false, fixed-count
        /// entries are left out.
        /// </summary>
        private void addCachePack(int packId, int numAdults, int numChildren, int cacheId, bool prime=true)
        {
            foreach (var packItem in packItemsDAO.Get(packId))
            {
                // Leaving out fixed-count entries when not prime keeps them in a single cache when
                // one pack is spread over several caches.
                if (!prime && packItem.Count > 0)
                {
                    continue;
                }
                // Per-head entries are dropped when the rate that would apply is under 0.001: no
                // children with a near-zero per-adult rate, or no adults with a near-zero
                // per-child rate. For example, a call with 1 adult and 0 children drops an entry
                // with PerAdult 0 and PerChild 0.5.
                if (packItem.Count == 0 && ((numChildren < 1 && packItem.PerAdult < 0.001) || (numAdults < 1 && packItem.PerChild < 0.001)))
                {
                    continue;
                }
                else
                {
                    var itemReference = App.itemsReferenceDAO.Get(packItem.ItemId);
                    Item cacheItem;
                    // Here mode is the class-level member, not a parameter. In mode 0 the item
                    // goes under the reference's category id. Otherwise buildItemGroupBranch runs
                    // first so that itemGroupTuples has an entry for that category, and its Id()
                    // becomes the item's group.
                    if (mode == 0) {
                        cacheItem = App.itemDAO.Create(itemReference.Name, itemReference.CategoryId);
                    } else {
                        buildItemGroupBranch(itemReference);
                        ItemGroupTuple itemGroupTuple = itemGroupTuples[itemReference.CategoryId];
                        cacheItem = App.itemDAO.Create(itemReference.Name, itemGroupTuple.Id());
                    }
                    cacheItem.CacheId = cacheId;
                    cacheItem.Units = itemReference.DefaultUnits;
                    cacheItem.Notes = itemReference.Notes;
                    if(packItem.Count != 0)
                    {
                        cacheItem.DesiredQuantity = packItem.Count;
                    }
                    else
                    {
                        // Each share is rounded up separately, then added. With PerAdult 0.5,
                        // PerChild 0.3, 1 adult and 1 child, this gives ceil(0.5)=1 plus
                        // ceil(0.3)=1 = 2, not ceil(0.8)=1.
                        cacheItem.DesiredQuantity = (int)Math.Ceiling((double)(numAdults * packItem.PerAdult));
                        cacheItem.DesiredQuantity += (int)Math.Ceiling((double)(numChildren * packItem.PerChild));
                    }
                    // Saved once cache, units, notes and quantity have all been set.
                    App.itemDAO.Save(cacheItem);
                }
            }
        }
        /// <summary>
        /// Fills the summary popup's labels from choices, then shows it. Lists are built as "a, b,
        /// " strings: when non-empty, the first letter is capitalised and the trailing two
        /// characters are cut. Rows with nothing to show are collapsed by setting their grid row
        /// height to 0.
        /// </summary>
        private void showSummary()
        {
            if(mode == 1) {
                summaryPromptLabel.Text = "We're about to add caches of suggested items to your inventory based on the following specifications.";
            }
            string situation = "";
            if ((bool)choices["shelter-in-place"])
            {
                situation += "Shelter-in-place, ";
            }
            if ((bool)choices["earthquake"])
            {
                situation += "earthquakes, ";
            }
            if ((bool)choices["winter"])
            {
                situation += "winter storms, ";
            }
            if ((bool)choices["hurricane"])
            {
                situation += "hurricanes, flooding, ";
            }
            if ((bool)choices["nuclear"])
            {
                situation += "nuclear, biological and chemical attacks, ";
            }
            if ((bool)choices["tornado"])
            {
                situation += "evacuation (tornados, tsunami, wildfire), ";
            }
            if((bool)choices["zombie"])
            {
                situation += "zombie apocalypse, ";
            }
            // For example, earthquake and hurricane give "earthquakes, hurricanes, flooding, ",
            // which becomes "Earthquakes, hurricanes, flooding".
            if(situation.Length > 0)
            {
                situation = char.ToUpper(situation[0]) + situation.Substring(1);
                situation = situation.Substring(0, situation.Length - 2);
            }
            else
            {
                situation = "none selected";
            }
            situationsLabel.Text = situation;
            // The duration row is shown only for shelter-in-place. The flags are checked 2-week,
            // then 1-month, then 2-month, so the first true one wins.
            if ((bool)choices["shelter-in-place"])
            {
                string time = situation;
                if ((bool)choices["2-week"])
                {
                    time = "2 weeks";
                }
                else if ((bool)choices["1-month"])
                {
                    time = "1 month";
                }
                else if ((bool)choices["2-month"])
                {
                    time = "2 months";
                }
                timeLabel.Text = time;
            }
            else
            {
                toLastRowDef.Height = 0;
            }
            string portables = "";
            if ((bool)choices["bugout-bag"])
            {
                portables = "Bug-out bag ";
                // Levels are checked in the same order as in addBugoutBagKits, so the summary
                // names the level that will be built.
                if((bool)choices["minimum"])
                {
                    portables += "(Minimum), ";
                }
                else if((bool)choices["comfort"])
                {
                    portables += "(Comfort), ";
                }
                else if((bool)choices["deluxe"])
                {
                    portables += "(Deluxe), ";
                }
            }
            if ((bool)choices["get-home-bag"])
            {
                portables += "get-home bag, ";
            }
            if ((bool)choices["edc"])
            {
                portables += "every-day carry, ";
            }
            if ((bool)choices["vehicle"])
            {
                portables += "vehicle, ";
            }
            if (!string.IsNullOrEmpty(portables))
            {
                portables = char.ToUpper(portables[0]) + portables.Substring(1);
                portables = portables.Substring(0, portables.Length - 2);
            }
            else
            {
                portables = "none selected";
            }
            portablesLabel.Text = portables;
            // Adults and children are always both shown; for example, 2 and 0 give "2 adults, 0
            // children".
            int numAdults = (int)choices["adults"];
            string people;
            if (numAdults == 1)
            {
                people = "1 adult, ";
            }
            else
            {
                people = numAdults + " adults, ";
            }
            int numChildren = (int)choices["children"];
            if (numChildren == 1)
            {
                people = people + "1 child";
            }
            else
            {
                people = people + numChildren + " children";
            }
            peopleLabel.Text = people;
            int numDogs = (int)choices["dogs"];
            int numCats = (int)choices["cats"];
            int numPets = (int)choices["other-pets"];
            // Only nonzero pet counts are listed; for example, 2 dogs and 1 other pet give "2
            // dogs, 1 other pet".
            if (numDogs + numCats + numPets > 0)
            {
                people = "";
                if (numDogs == 1) {
                    people += "1 dog, ";
                } else if(numDogs > 0) {
                    people += numDogs + " dogs, ";
                }
                if (numCats == 1) {
                    people += "1 cat, ";
                } else if(numCats > 0) {
                    people += numCats + " cats, ";
                }
                if (numPets == 1) {
                    people += "1 other pet, ";
                } else if(numPets > 0) {
                    people += numPets + " other pets, ";
                }
                people = people.Substring(0, people.Length - 2);
                petsLabel.Text = people;
            }
            else
            {
                petsRowDef.Height = 0;
            }
            int vehicles = (int)choices["vehicles"];
            // The vehicles row is set back to Auto height when there is at least one vehicle, and
            // collapsed otherwise.
            if (vehicles == 1)
            {
                vehiclesLabel.Text = "1 vehicle";
                vehiclesRowDef.Height = GridLength.Auto;
            }
            else if (vehicles > 1)
            {
                vehiclesLabel.Text = vehicles + " vehicles";
                vehiclesRowDef.Height = GridLength.Auto;
            }
            else
            {
                vehiclesRowDef.Height = 0;
            }
            // The firearms row stays only when the firearms flag is set.
            if (!(bool)choices["firearms"])
            {
                firearmsRowDef.Height = 0;
            }
            summaryPopup.IsVisible = true;
        }
        /// <summary>
        /// Closes the summary without building anything, and leaves choices as they are.
        /// </summary>
        private void OnCancelBuildClicked(object sender, EventArgs e)
        {
            summaryPopup.IsVisible = false;
        }
        /// <summary>
        /// Only asks for confirmation; leaving the page happens in OnYesClicked.
        /// </summary>
        private void OnCancelClicked(object sender, EventArgs e)
        {
            cancelPopup.IsVisible = true;
        }
        /// <summary>
        /// Shows the building popup and then switches to the main app. The one-millisecond delay
        /// yields to the UI loop, so the popup and status text can be drawn before the page is
        /// replaced.
        /// </summary>
        private async void OnOkCachesClicked(object sender, EventArgs e)
        {
            statusLabel.Text = "Starting app...";
            cachesPopup.IsVisible = false;
            buildingPopup.IsVisible = true;
            buildingSpinner.IsEnabled = true;
            await Task.Delay(1);
            Application.Current.MainPage = new MainTabbedPage(null);
        }
        /// <summary>
        /// Handles a confirmed cancel: onboarding ends without building caches. initDb is awaited
        /// before the StartPage state is advanced with WOLFY_CANCEL and the main page is swapped
        /// in, so the databases are set up before MainTabbedPage is created.
        /// </summary>
        private async void OnYesClicked(object sender, EventArgs e)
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
            Application.Current.MainPage = new MainTabbedPage(null);
        }
        /// <summary>
        /// Dismisses the confirmation and keeps the user on this page.
        /// </summary>
        private void OnNoClicked(object sender, EventArgs e)
        {
            cancelPopup.IsVisible = false;
        }
        }
    }

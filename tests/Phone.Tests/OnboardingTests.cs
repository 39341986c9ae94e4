/*
 * Walks the onboarding questionnaire on a fresh app and checks the caches and desired quantities
 * it writes into the app's database. Run sends a series of commands and keeps only the last
 * screen. Build confirms the summary and waits for the list of created caches. The remaining
 * helpers read cache names, an item's desired quantity in a named cache, or whether any of four
 * item groups exists, all on the UI thread. Each test starts its own app in a new empty data
 * folder, so no test depends on another's data.
 */
using System.Linq;
using Xunit;

namespace Inventory.Tests
{
    /// <summary>The onboarding questionnaire and the inventory it builds.</summary>
    public class OnboardingTests
    {
        /// <summary>
        /// Returns null when given no commands; otherwise it returns the screen after the last
        /// command, which is what callers assert on.
        /// </summary>
        static string Run(PhoneApp app, params string[] commands)
        {
            string screen = null;
            foreach (var c in commands) screen = app.Do(c);
            return screen;
        }

        /// <summary>Summary OK, waits for the list of caches created and returns it.</summary>
        static string Build(PhoneApp app)
        {
            app.Do("tap OK");
            // Building can take longer than the default 10-second wait, so this waits up to 60
            // seconds.
            return app.WaitFor("These caches were added", 60000);
        }

        static string[] CacheNames(PhoneApp app) => app.OnUi(() => App.cacheDAO.Get().Select(c => c.Name).ToArray());

        /// <summary>
        /// Looks the cache up by name, then looks the item up by name within that cache's id, and
        /// returns the item's desired quantity.
        /// </summary>
        static int Desired(PhoneApp app, string item, string cache) => app.OnUi(() =>
            App.itemDAO.GetForNameForCacheId(item, App.cacheDAO.GetForName(cache).Id).DesiredQuantity);

        /// <summary>
        /// True if any of these group ids is present; the tests use it to see whether the firearms
        /// groups were kept.
        /// </summary>
        static bool FirearmsGroups(PhoneApp app) => app.OnUi(() => new[] { 56, 57, 58, 61 }.Any(App.itemGroupDAO.Exists));

        [Fact]
        public void FirstStartThroughEveryPageBuildsTheChosenInventory()
        {
            using (var app = PhoneApp.Start())
            {
                // Earthquake as the situation, one month as the time, then a Comfort bug-out bag
                // and a vehicle; the summary lines checked below reflect these choices.
                Run(app, "tap NEXT", "tap #earthquakeButton", "tap NEXT", "tap #oneMonthButton", "tap NEXT",
                    "tap #bugoutBagButton", "tap #comfortButton", "tap #vehicleButton", "tap NEXT");
                Assert.IsType<OnboardPeoplePage>(app.Page);
                var summary = Run(app, "tap 3", "tap 12", "tap FINISH");  // children 2 -> 1, vehicles 2 -> 1
                foreach (var line in new[] { "Shelter-in-place, earthquakes", "1 month", "Bug-out bag (Comfort), vehicle", "2 adults, 1 child", "1 dog", "1 vehicle" })
                    Assert.Contains("\"" + line + "\"", summary);

                var caches = Build(app);
                // There is one bag per person or pet, numbered within its kind, and a single
                // vehicle cache because the vehicle count was lowered to one.
                foreach (var name in new[] { "Shelter-in-place", "First-aid kit, Pets", "Bug-out bag, Comfort - Adult 2", "Bug-out bag, Comfort - Child 1", "Bug-out bag, Deluxe - Dog 1", "Vehicle 1" })
                    Assert.Contains("\"" + name + "\"", caches);
                Assert.DoesNotContain("Vehicle 2", caches);

                app.Do("tap OK");
                Assert.IsType<StartPage>(app.Page);
                // Besides the caches listed on the build screen, the vehicle gets its own
                // first-aid kit cache. The Home counter shows 11 caches in all.
                Assert.Contains("Vehicle 1 - First-aid kit, Deluxe", CacheNames(app));
                Assert.True(Desired(app, "Water, 1 gallon jug", "Shelter-in-place") > 0);
                Assert.True(app.OnUi(() => App.itemDAO.GetForCache(App.cacheDAO.GetForName("Bug-out bag, Comfort - Child 1").Id).Count) > 0);
                Assert.Contains("\"Caches:\"\n  \"11\"", app.Screen);
                app.AssertNoErrors();
            }
        }

        [Fact]
        public void SituationsDependOnShelterInPlaceAndExplainThemselves()
        {
            using (var app = PhoneApp.Start())
            {
                app.Do("tap NEXT");
                var screen = Run(app, "tap #shelterInPlaceButton", "tap #earthquakeButton");
                // Choosing a disaster turns shelter-in-place on. Turning shelter-in-place off
                // clears the disaster again, and the button then names the portable kits route.
                Assert.Contains("#shelterInPlaceButton \"ic_check_box_checked.png\"", screen);
                screen = app.Do("tap #shelterInPlaceButton");
                Assert.Contains("#earthquakeButton \"ic_check_box_unchecked.png\"", screen);
                Assert.Contains("\"Portable kits  \"", screen);
                // Next skips Time; coming back keeps the route shown on the button.
                app.Do("tap NEXT");
                Assert.IsType<OnboardPortablesPage>(app.Page);
                screen = app.Do("tap BACK");
                Assert.IsType<OnboardDisastersPage>(app.Page);
                Assert.Contains("\"Portable kits  \"", screen);
                Assert.Contains("Our recommendation extends the Shelter-in-place pack", app.Do("tap 4"));
                // Tornadoes pick the Deluxe bag; a size chosen instead stays the only one on the way back.
                Run(app, "tap OK", "tap #shelterInPlaceButton", "tap #tornadoButton", "tap NEXT", "tap NEXT", "tap #comfortButton", "tap BACK");
                screen = app.Do("tap NEXT");
                Assert.Contains("#comfortButton \"ic_radio_button_unchecked.png\"", screen);
                Assert.Contains("#deluxeButton \"ic_radio_button_checked.png\"", screen);
                app.AssertNoErrors();
            }
        }

        [Fact]
        public void SkipFromEachPageOpensHomeWithTheStockTree()
        {
            // For page 0 to 4, the loop taps NEXT that many times before cancelling, so skipping
            // is tried from each of the first five pages.
            for (int page = 0; page < 5; page++)
            {
                using (var app = PhoneApp.Start())
                {
                    for (int i = 0; i < page; i++) app.Do("tap NEXT");
                    Run(app, "tap CANCEL", "tap YES");
                    app.WaitFor("tabs:");
                    Assert.IsType<StartPage>(app.Page);
                    // Skipping leaves only the stock tree of four caches, in this order.
                    Assert.Equal(new[] { "None", "Shelter-in-place", "Bug-out bag", "Vehicle" }, CacheNames(app));
                    app.AssertNoErrors();
                }
            }
        }

        [Fact]
        public void AddRecommendedCachesFromHomeAddsNumberedCaches()
        {
            using (var app = PhoneApp.Start())
            {
                Run(app, "tap CANCEL", "tap YES");
                app.WaitFor("tabs:");
                // After skipping, the questionnaire can still be started from the menu; it opens
                // at step 1 of 4.
                Run(app, "tap Menu", "tap Add recommendations...", "tap YES");
                Assert.Contains("\"1/4\"", app.Screen);
                Run(app, "tap #shelterInPlaceButton", "tap NEXT", "tap #getHomeBagButton", "tap NEXT", "tap ADD");
                var caches = Build(app);
                Assert.Contains("\"Get-home bag - Person 2 #2\"", caches);
                app.Do("tap OK");
                // The stock caches stay, and the new ones are appended after them with a #2
                // suffix: two persons, each with a boo boo kit.
                Assert.Equal(new[] { "None", "Shelter-in-place", "Bug-out bag", "Vehicle", "Get-home bag - Person 1 #2",
                    "Get-home bag - Boo boo kit 1 #2", "Get-home bag - Person 2 #2", "Get-home bag - Boo boo kit 2 #2" }, CacheNames(app));
                Assert.True(app.OnUi(() => App.itemDAO.GetForCache(App.cacheDAO.GetForName("Get-home bag - Person 1 #2").Id).Count) > 0);
                app.AssertNoErrors();
            }
        }

        [Fact]
        public void RedoReplacesTheInventoryAndKeepsFirearmsGroupsWhenChosen()
        {
            using (var app = PhoneApp.Start())
            {
                Run(app, "tap CANCEL", "tap YES");
                app.WaitFor("tabs:");
                // Unlike Add, Redo returns to the welcome page, and its result replaces the
                // existing caches, so the stock Bug-out bag is gone afterwards.
                Run(app, "tap Menu", "tap Redo recommendations...", "tap #yesRedoButton");
                Assert.IsType<OnboardWelcomePage>(app.Page);
                // Firearms is chosen, and the defaults of the remaining pages are accepted.
                Run(app, "tap NEXT", "tap #firearmsButton", "tap NEXT", "tap NEXT", "tap NEXT", "tap FINISH");
                Build(app);
                app.Do("tap OK");
                Assert.DoesNotContain("Bug-out bag", CacheNames(app));
                Assert.True(FirearmsGroups(app));
                Assert.Equal(2, Desired(app, "Handgun", "Shelter-in-place"));  // one per adult
                app.AssertNoErrors();
            }
        }

        /// <summary>
        /// Shelter packs add per adult and per child, each share rounded up; fixed counts stay;
        /// disaster packs take the larger count; firearms groups go unless chosen.
        /// </summary>
        [Fact]
        public void BuildCountsPerPersonAndLeavesFirearmsOut()
        {
            using (var app = PhoneApp.Start())
            {
                // Earthquake only, with the default pages, then two taps on the people page that
                // leave 2 adults and 1 child.
                Run(app, "tap NEXT", "tap #earthquakeButton", "tap NEXT", "tap NEXT", "tap NEXT", "tap 3", "tap 5", "tap FINISH");
                Assert.Contains("\"2 adults, 1 child\"", app.Screen);
                Build(app);
                app.Do("tap OK");
                Assert.Equal(38, Desired(app, "Water, 1 gallon jug", "Shelter-in-place"));  // 2 x 14 + 1 x 10
                Assert.Equal(2, Desired(app, "Rice, 20 lb bag", "Shelter-in-place"));      // ceil(0.4) + ceil(0.1)
                Assert.Equal(1, Desired(app, "Powdered milk", "Shelter-in-place"));        // children only
                Assert.Equal(1, Desired(app, "Hand-crank radio", "Shelter-in-place"));     // fixed count
                Assert.Equal(3, Desired(app, "N95 masks", "Shelter-in-place"));            // max(2 + 1, 2)
                Assert.Equal(10, Desired(app, "Nitrile gloves", "Shelter-in-place"));      // earthquake pack
                // Firearms was not chosen here, so none of the groups that FirearmsGroups checks
                // survive the build.
                Assert.False(FirearmsGroups(app));
                app.AssertNoErrors();
            }
        }
    }
}

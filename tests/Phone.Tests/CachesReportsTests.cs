/*
 * Drives the phone app through text commands given to PhoneApp.Do, each of which returns the
 * resulting screen as text, and checks that text together with the data access objects read
 * through OnUi. Every test opens the app with Skipped() inside a using block, seeds items with
 * NewItem where it needs them, and ends with AssertNoErrors. The tests walk the Caches tab, the
 * cache and unit editors, and the Reports tab. Screen checks look for quoted row text such as
 * "Garage |" or "Storage | 2 items |", and row counts such as "(2 rows)". Deletions made on screen
 * are confirmed by reading the DAOs, which show what was removed, moved or kept.
 */
using System;
using System.Linq;
using Xunit;
using static Inventory.Tests.InventoryTests;

namespace Inventory.Tests
{
    /// <summary>The Caches tab, the cache and unit editors and the Reports tab.</summary>
    public class CachesReportsTests
    {
        /// <summary>
        /// Looks the cache up by its name through the DAO on the UI thread. The tests use it
        /// because cache ids created during a test, such as Garage's, are not fixed.
        /// </summary>
        static int CacheId(PhoneApp app, string name) => app.OnUi(() => App.cacheDAO.GetForName(name).Id);

        /// <summary>
        /// Formats a date relative to today in the form the screens show. For example, Day(-5) is
        /// five days ago and Day(10) is ten days ahead.
        /// </summary>
        static string Day(int days) => DateTime.Today.AddDays(days).ToString("yyyy-MM-dd");

        /// <summary>
        /// The unit editor is reached from Home through Menu and then Settings. The returned screen
        /// is the editor's.
        /// </summary>
        static string OpenUnitEditor(PhoneApp app)
        {
            app.Do("tab Home");
            app.Do("tap Menu");
            app.Do("tap Settings");
            return app.Do("tap \"Unit editor\"");
        }

        [Fact]
        public void CacheShowsItsCategoriesAndAddsAnItemToItself()
        {
            using (var app = Skipped())
            {
                app.Do("tab Caches");
                app.Do("tap Add");
                app.Do("type nameEntry Garage");
                Assert.Contains("\"Garage |", app.Do("tap okAddButton"));
                // Opening the new cache and tapping Add there files the chosen item in this cache.
                // The item page then shows both its category path and "Garage", and after going
                // back the cache lists the category and its parent with one item each.
                app.Do("row listView Garage");
                Assert.Contains("\" Garage\"", app.Screen);
                app.Do("tap Add");
                app.Do("type searchEntry flashlight");
                app.Do("tap \"   Flashlight\"");
                var page = app.Do("tap OK");
                Assert.Contains("\" Gear > Illumination\"", page);
                Assert.Contains("\"Garage\"", page);
                var cache = app.Do("back");
                Assert.Contains("\"Gear | 1 item |", cache);
                Assert.Contains("\"Illumination | 1 item |", cache);
                Assert.Equal(CacheId(app, "Garage"), ItemNamed(app, "Flashlight").CacheId);
                app.AssertNoErrors();
            }
        }

        [Fact]
        public void CacheCategoryListsTheCachesItemsAndAMovedItemLeavesIt()
        {
            using (var app = Skipped())
            {
                // Cache id 2 is Bug-out bag here, so Jug and Barrel are listed under its Water row
                // and Bottle, in cache 1, is not.
                NewItem(app, "Jug", "Storage", cacheId: 2);
                NewItem(app, "Barrel", "Storage", cacheId: 2);
                NewItem(app, "Bottle", "Storage", cacheId: 1);
                app.Do("tab Caches");
                app.Do("row listView Bug-out bag");
                var water = app.Do("row listView Water");
                Assert.Contains("\" Bug-out bag >  Water\"", water);
                Assert.Contains("\"Storage | 2 items |", water);
                Assert.Contains("Jug", water);
                Assert.DoesNotContain("Bottle", water);
                // The item's cache is changed from Bug-out bag to Vehicle. After going back,
                // Storage counts one item, Barrel, and Jug's CacheId matches Vehicle's.
                app.Do("row listView Jug");
                app.Do("tap \"Bug-out bag\"");
                app.Do("row list Vehicle");
                app.Do("tap OK");
                water = app.Do("back");
                Assert.DoesNotContain("Jug", water);
                Assert.Contains("\"Storage | 1 item |", water);
                Assert.Equal(CacheId(app, "Vehicle"), ItemNamed(app, "Jug").CacheId);
                app.AssertNoErrors();
            }
        }

        [Fact]
        public void CacheCategoryDeletesOnlyThisCachesItems()
        {
            using (var app = Skipped())
            {
                NewItem(app, "Jug", "Storage", cacheId: 2);
                NewItem(app, "Barrel", "Storage", cacheId: 2);
                NewItem(app, "Bottle", "Storage", cacheId: 1);
                NewItem(app, "Lamp", "Illumination", cacheId: 2);
                app.Do("tab Caches");
                app.Do("row listView Bug-out bag");
                // A row checked in a delete mode that was cancelled is not deleted with the swiped one.
                app.Do("tap Delete");
                app.Do("row listView Gear");
                Press(app, "button", "CANCEL");
                // Swiping Water deletes just this cache's Storage items, Jug and Barrel. Bottle in
                // cache 1 and Lamp under Gear remain, and the Storage group itself stays.
                app.Do("swipe listView Water Delete");
                Assert.Contains("list #listView (2 rows)", app.Screen);
                Assert.Equal(new[] { "Bottle", "Lamp" }, app.OnUi(() => App.itemDAO.Get().Select(i => i.Name).ToArray()));
                Assert.True(app.OnUi(() => App.itemGroupDAO.Get().Any(g => g.Name == "Storage")));
                app.AssertNoErrors();
            }
        }

        [Fact]
        public void CachesPageDeletesCheckedCachesWithTheirItems()
        {
            using (var app = Skipped())
            {
                NewItem(app, "Jug", "Storage", cacheId: 2);
                NewItem(app, "Spare tire", "Automotive", cacheId: 3);
                app.Do("tab Caches");
                // Vehicle, cache 3, is checked and deleted after YES, and its Spare tire goes with
                // it.
                app.Do("tap Delete");
                app.Do("row listView Vehicle");
                Press(app, "button", "DELETE");
                var list = app.Do("tap YES");
                Assert.DoesNotContain("Vehicle", list);
                // A cache checked in a delete mode that was cancelled is not deleted with the swiped one.
                app.Do("tap Delete");
                app.Do("row listView Shelter-in-place");
                Press(app, "button", "CANCEL");
                // Only Bug-out bag goes, despite Shelter-in-place having been checked before the
                // cancel. With it goes Jug, so no item is left.
                list = app.Do("swipe listView Bug-out Delete");
                Assert.DoesNotContain("Bug-out bag", list);
                Assert.Contains("Shelter-in-place", list);
                Assert.Empty(app.OnUi(() => App.itemDAO.Get()));
                app.AssertNoErrors();
            }
        }

        [Fact]
        public void CacheEditorAddsRenamesReordersAndDeletesKeepingTheItems()
        {
            using (var app = Skipped())
            {
                app.Do("tab Caches");
                // The editor lists caches by position from 0, and the None cache is not among
                // them.
                var editor = app.Do("tap \"Cache Editor\"");
                Assert.Contains("[2] 0: \"Shelter-in-place |", editor);
                Assert.DoesNotContain("None", editor);
                app.Do("tap Add");
                app.Do("type nameEntry Garage");
                Assert.Contains("3: \"Garage |", app.Do("tap okAddButton"));
                NewItem(app, "Flashlight", "Illumination", cacheId: CacheId(app, "Garage"));
                app.Do("row listView Garage");
                app.Do("type nameEntry Garage shelf");
                Assert.Contains("3: \"Garage shelf |", app.Do("tap okRenameButton"));
                // Moves work on positions: trace Shelter-in-place 0, Bug-out bag 1, Vehicle 2,
                // Garage shelf 3. Moving 3 up puts Garage shelf at 2 and Vehicle at 3. Moving 0
                // down then swaps Shelter-in-place and Bug-out bag, which gives the order checked
                // next, behind None.
                Assert.Contains("2: \"Garage shelf |", app.Do("row listView 3 upward"));
                Assert.Contains("0: \"Bug-out bag |", app.Do("row listView 0 downward"));
                Assert.Equal(new[] { "None", "Bug-out bag", "Shelter-in-place", "Garage shelf", "Vehicle" },
                    app.OnUi(() => App.cacheDAO.Get().Select(c => c.Name).ToArray()));
                app.Do("row listView Garage shelf");
                app.Do("tap deleteButton");
                // Deleting from the editor keeps the cache's items: Flashlight moves to cache 0,
                // shown in search as "Cache: None".
                Assert.DoesNotContain("Garage", app.Do("tap YES"));
                Assert.Equal(0, ItemNamed(app, "Flashlight").CacheId);
                app.Do("tab Inventory");
                app.Do("tap Search");
                Assert.Contains("\"Cache: None | Flashlight | 0 units\"", app.Do("type searchEntry Flashlight"));
                app.AssertNoErrors();
            }
        }

        [Fact]
        public void CustomUnitIsAddedRenamedUsedAndDeletedItemsFallBackToUnits()
        {
            using (var app = Skipped())
            {
                OpenUnitEditor(app);
                app.Do("tap Add");
                app.Do("type nameEntry sacks");
                Assert.Contains("0: \"sacks\"", app.Do("tap okAddButton"));
                app.Do("row listView sacks");
                app.Do("type nameEntry big sacks");
                Assert.Contains("0: \"big sacks\"", app.Do("tap okRenameButton"));
                // The custom unit's id is read from the DAO so the item can be created with that
                // unit.
                var unit = app.OnUi(() => App.customUnitDAO.Get().Single().Id);
                NewItem(app, "Oats", "Staples", quantity: 2, units: unit);
                app.Do("tab Inventory");
                Assert.Contains("\"Cache: None | Oats | 2 big sacks\"", app.Do("row listView Staples"));
                app.Do("tab Home");
                app.Do("row listView big sacks");
                app.Do("tap deleteButton");
                // Deleting the unit sets Oats' Units to 0, and the list then shows the plain
                // "units" wording with the same quantity of 2.
                Assert.Contains("(0 rows)", app.Do("tap YES"));
                Assert.Equal(0, ItemNamed(app, "Oats").Units);
                Assert.Contains("\"Cache: None | Oats | 2 units\"", app.Do("tab Inventory"));
                app.AssertNoErrors();
            }
        }

        [Fact]
        public void ReportsListShortAndExpiringItemsGroupedAndUngrouped()
        {
            using (var app = Skipped())
            {
                NewItem(app, "Beans", "Canned", quantity: 2, desired: 6, expires: Day(10));
                NewItem(app, "Jug", "Storage", quantity: 4, desired: 10, expires: Day(-5));
                NewItem(app, "Flashlight", "Illumination", quantity: 2, expires: Day(90));
                NewItem(app, "Rice", "Staples", quantity: 5, desired: 5);
                // Shopping rows are items below their target, showing target minus quantity. Beans
                // gives 6 - 2 = 4 and Jug gives 10 - 4 = 6. Rice at 5 of 5 and Flashlight with no
                // target are left out, which makes 2 rows.
                var shopping = app.Do("tab Reports");
                Assert.Contains("(2 rows)", shopping);
                Assert.Contains("| Beans | Buy 4 units\"", shopping);
                Assert.Contains("| Jug | Buy 6 units\"", shopping);
                // Grouping puts each item row under a header of parent and group, such as "Food >
                // Canned".
                var grouped = app.Do("tap groupButton");
                Assert.Matches("\"Food > Canned \\|.*\\n.*Beans \\| Buy 4 units", grouped);
                Assert.Matches("\"Water > Storage \\|.*\\n.*Jug \\| Buy 6 units", grouped);
                // The expiring tab opens still grouped: three dated items plus three headers make
                // 6 rows.
                var expiring = app.Do("tap 2");
                Assert.Contains("(6 rows)", expiring);
                Assert.Contains("\"Gear > Illumination |", expiring);
                // Ungrouped, the 3 dated items are ordered by date: Jug (5 days ago), Beans (+10),
                // then Flashlight (+90). Rice has no date and is absent.
                expiring = app.Do("tap groupButton");
                Assert.Contains("(3 rows)", expiring);
                Assert.Matches("Jug \\| 4 units, Target: 10 \\| \\(Exp: " + Day(-5) + "\\)\"\\n.*Beans.*\\n.*Flashlight", expiring);
                Assert.DoesNotContain("Rice", expiring);
                // Tapping a report row opens that item's page.
                app.Do("row listView Beans");
                Assert.Contains("#nameLabel \"Beans\"", app.Screen);
                app.AssertNoErrors();
            }
        }

        [Fact]
        public void MoreExpiringOnHomeOpensTheExpiringReport()
        {
            using (var app = Skipped())
            {
                // Ten cans expire on days 1 to 10. The names use two digits, "Can 01" to "Can 10",
                // so they sort in the same order as their dates.
                for (int i = 1; i <= 10; i++) NewItem(app, "Can " + i.ToString("00"), "Canned", quantity: 1, expires: Day(i));
                app.Do("tab Reports");
                app.Do("tab Home");
                app.Do("tap expiringLabel");
                app.Do("tap MORE...");
                // MORE... on Home switches to the Reports page, which lists all ten expiring cans.
                Assert.IsType<ReportsPage>(app.Page);
                var report = app.Screen;
                Assert.Contains("(10 rows)", report);
                Assert.Contains("Can 10 | 1 units | (Exp: " + Day(10), report);
                app.AssertNoErrors();
            }
        }

        [Fact]
        public void CacheDeleteMovesOrDeletesItemsAndReportQueriesPickTheirItems()
        {
            using (var app = Skipped())
            {
                NewItem(app, "Jug", "Storage", cacheId: 2, quantity: 1, desired: 3, expires: Day(3));
                NewItem(app, "Tire", "Automotive", cacheId: 3, quantity: 1, desired: 1);
                app.OnUi(() =>
                {
                    // Only Jug is still needed (1 of 3), since Tire has 1 of 1. Only Jug is
                    // expiring, since Tire has no date.
                    Assert.Equal(new[] { "Jug" }, App.itemDAO.GetStillNeeded().Select(i => i.Name));
                    Assert.Equal(new[] { "Jug" }, App.itemDAO.GetExpiring().Select(i => i.Name));
                    // With false, deleting cache 2 keeps its items and moves Jug to cache 0. The
                    // default call on cache 3 deletes Tire along with Vehicle.
                    App.cacheDAO.Delete(2, false);
                    Assert.Equal(0, App.itemDAO.Get().Single(i => i.Name == "Jug").CacheId);
                    App.cacheDAO.Delete(3);
                    Assert.Equal(new[] { "Jug" }, App.itemDAO.Get().Select(i => i.Name));
                    Assert.Equal(new[] { "None", "Shelter-in-place" }, App.cacheDAO.Get().Select(c => c.Name));
                    return 0;
                });
                app.AssertNoErrors();
            }
        }
    }
}

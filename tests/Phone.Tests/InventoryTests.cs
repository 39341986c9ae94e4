/*
 * Drives the Inventory tab of the phone app through the screen-text session. It covers quick tabs
 * and category lists, adding, searching and deleting items, the item page's pickers, counts,
 * batches and duplicate, the free-version limit, and the category editor. Most tests seed items
 * with NewItem straight through the DAOs, then act through screen commands and check both the
 * screen text and the stored rows via ItemNamed or OnUi. Press picks a numbered element when a
 * plain tap text would be ambiguous, and BatchRows finds batch rows by the tap-area numbers
 * between two headings. The last test calls itemGroupDAO.Delete directly to pin down what group
 * deletes remove.
 */
using System;
using System.Linq;
using System.Text.RegularExpressions;
using Xunit;

namespace Inventory.Tests
{
    /// <summary>The Inventory tab, a category, an item's details and the category editor.</summary>
    public class InventoryTests
    {
        /// <summary>
        /// Same opening as the import tests use, plus the cache list rebuild; it is internal like
        /// the helpers below, so it is visible across the test assembly.
        /// </summary>
        internal static PhoneApp Skipped()
        {
            var app = PhoneApp.Start();
            app.Do("tap CANCEL");
            app.Do("tap YES");
            app.WaitFor("tabs:");
            // The cache maps are static: in one test process they still hold the previous app's caches.
            app.OnUi(() => { CachesPage.buildLists(); return 0; });
            return app;
        }

        /// <summary>Taps what the screen shows as KIND [N] "TEXT" (for texts that the toolbar or another element also matches).</summary>
        internal static string Press(PhoneApp app, string kind, string text)
        {
            // Matches text such as button [7] #cancelButton "CANCEL", with the #id part optional,
            // and taps the first such element in screen order by its number.
            var m = Regex.Match(app.Screen, kind + @" \[(\d+)\] (#\S+ )?""" + Regex.Escape(text) + @"""");
            // On a miss, the failure message carries the whole screen.
            Assert.True(m.Success, kind + " \"" + text + "\" not on the screen:\n" + app.Screen);
            return app.Do("tap " + m.Groups[1].Value);
        }

        /// <summary>
        /// Creates the item on the UI thread in the group of that name. Counts default to 0, the
        /// cache to 0 (None) and the expiry to empty, and the last three text fields are passed
        /// empty.
        /// </summary>
        internal static Item NewItem(PhoneApp app, string name, string group, int cacheId = 0, int quantity = 0, int desired = 0, string expires = "", int units = 0) =>
            app.OnUi(() => App.itemDAO.Create(name, Group(group).Id, cacheId, quantity, desired, units, expires, "", "", ""));

        /// <summary>
        /// First throws if no group has that name; it reads the DAO directly, so callers run it
        /// inside OnUi.
        /// </summary>
        internal static ItemGroup Group(string name) => App.itemGroupDAO.Get().First(g => g.Name == name);

        /// <summary>
        /// Returns null when no item has that name, which the delete checks rely on.
        /// </summary>
        internal static Item ItemNamed(PhoneApp app, string name) => app.OnUi(() => App.itemDAO.Get().FirstOrDefault(i => i.Name == name));

        /// <summary>Opens a new item from the toolbar's Add and names it in the search popup.</summary>
        static string AddItem(PhoneApp app, string name)
        {
            // The screen returned after OK is the new item's page.
            app.Do("tap Add");
            app.Do("type searchEntry " + name);
            return app.Do("tap OK");
        }

        /// <summary>
        /// Opens the category editor from the Inventory tab's menu and returns its list, where
        /// quick-tab groups carry a Quick Tab suffix.
        /// </summary>
        static string OpenEditor(PhoneApp app)
        {
            app.Do("tab Inventory");
            app.Do("tap Menu");
            return app.Do("tap \"Category editor\"");
        }

        [Fact]
        public void QuickTabsAndAllCategoriesListTheirGroups()
        {
            using (var app = Skipped())
            {
                app.Do("tab Inventory");
                // The quick1 label lists Storage but not Staples, while the all-groups label lists
                // Food and Pets.
                var water = app.Do("tap #quick1Label");
                Assert.Contains("\"Storage |", water);
                Assert.DoesNotContain("\"Staples |", water);
                var all = app.Do("tap #allGroupsLabel");
                Assert.Contains("\"Food |", all);
                Assert.Contains("\"Pets |", all);
                app.AssertNoErrors();
            }
        }

        [Fact]
        public void AddedItemIsListedAndOpensFromItsRow()
        {
            using (var app = Skipped())
            {
                app.Do("tab Inventory");
                // Adding from the Inventory tab files the item under Food, as the group check at
                // the end shows.
                Assert.Contains("#nameLabel \"Zest tea\"", AddItem(app, "Zest tea"));
                var list = app.Do("back");
                // Back lists the new row with cache None and 0 units.
                Assert.Contains("\"Cache: None | Zest tea | 0 units\"", list);
                Assert.Contains("#nameLabel \"Zest tea\"", app.Do("row listView Zest tea"));
                Assert.IsType<ItemDetailPage>(app.Page);
                Assert.Equal(Group_(app, "Food"), ItemNamed(app, "Zest tea").GroupId);
                app.AssertNoErrors();
            }
        }

        /// <summary>
        /// Resolves a group id on the UI thread so it can be compared with an item's GroupId.
        /// </summary>
        static int Group_(PhoneApp app, string name) => app.OnUi(() => Group(name).Id);

        [Fact]
        public void SearchFindsItemsByNameAndNotes()
        {
            using (var app = Skipped())
            {
                NewItem(app, "Quinoa", "Staples");
                // The default inventory holds no items, so First is the Quinoa just created.
                app.OnUi(() => { var i = App.itemDAO.Get().First(); i.Notes = "red quinoa"; App.itemDAO.Save(i); return 0; });
                NewItem(app, "Lentils", "Staples");
                app.Do("tab Inventory");
                app.Do("tap Search");
                var found = app.Do("type searchEntry quin");
                // quin matches Quinoa by name and by its notes, yet Quinoa is listed once, and
                // Lentils not at all.
                Assert.Contains("list #searchListView (1 rows)", found);
                Assert.Contains("#nameLabel \"Quinoa\"", app.Do("row searchListView 0"));
                app.AssertNoErrors();
            }
        }

        [Fact]
        public void JumpOpensTheChosenCategory()
        {
            using (var app = Skipped())
            {
                app.Do("tab Inventory");
                app.Do("tap \"Jump to Category\"");
                // Storage is picked in the jump list, and OK opens its page, titled with the path
                // Water > Storage.
                app.Do("row 2 Storage");
                app.Do("tap OK");
                Assert.IsType<CategoryPage>(app.Page);
                Assert.Contains("\" Water > Storage\"", app.Screen);
                app.AssertNoErrors();
            }
        }

        [Fact]
        public void SwipeDeleteRemovesTheRowAndTheItem()
        {
            using (var app = Skipped())
            {
                NewItem(app, "Zucchini", "Food");
                NewItem(app, "Yams", "Food");
                app.Do("tab Inventory");
                // A row checked in a delete mode that was cancelled is not deleted with the swiped one.
                app.Do("tap Menu");
                app.Do("tap \"Delete items...\"");
                app.Do("row listView Yams");
                Press(app, "button", "CANCEL");
                // Swiping deletes only the swiped row; Yams, checked before the cancel, remains.
                var list = app.Do("swipe listView Zucchini Delete");
                Assert.DoesNotContain("Zucchini", list);
                Assert.Contains("Yams", list);
                Assert.Null(ItemNamed(app, "Zucchini"));
                app.AssertNoErrors();
            }
        }

        [Fact]
        public void BulkDeleteRemovesCheckedItemsAndCategories()
        {
            using (var app = Skipped())
            {
                NewItem(app, "Zucchini", "Food");
                NewItem(app, "Yams", "Food");
                app.Do("tab Inventory");
                app.Do("tap Menu");
                app.Do("tap \"Delete items...\"");
                // Rows checked in delete mode may be items or categories; DELETE asks, and YES
                // deletes both kinds.
                app.Do("row listView Zucchini");
                app.Do("row listView Mixes");
                Press(app, "button", "DELETE");
                var list = app.Do("tap YES");
                Assert.DoesNotContain("Zucchini", list);
                Assert.DoesNotContain("Mixes", list);
                Assert.Contains("Yams", list);
                Assert.Null(ItemNamed(app, "Zucchini"));
                // The checked category is removed from the store, not just from the list.
                Assert.False(app.OnUi(() => App.itemGroupDAO.Get().Any(g => g.Name == "Mixes")));
                app.AssertNoErrors();
            }
        }

        [Fact]
        public void HiddenTipStaysHiddenAfterARestart()
        {
            using (var app = Skipped())
            {
                const string tip = "Tap a category to see its items";
                Assert.Contains(tip, app.Do("tab Inventory"));
                Assert.DoesNotContain(tip, app.Do("tap HIDE"));
                // The hidden state outlives Restart.
                app.Restart();
                Assert.DoesNotContain(tip, app.Do("tab Inventory"));
                app.AssertNoErrors();
            }
        }

        [Fact]
        public void CategoryPageListsSubcategoriesAddsAndDeletes()
        {
            using (var app = Skipped())
            {
                NewItem(app, "Oats", "Staples");
                app.Do("tab Inventory");
                app.Do("tap #allGroupsLabel");
                // The Food page lists Staples with its item count, and also the item rows under
                // it, Oats included.
                var food = app.Do("row listView Food");
                Assert.Contains("\"Staples | 1 item |", food);
                Assert.Contains("\"Cache: None | Oats | 0 units\"", food);
                app.Do("row listView Staples");
                AddItem(app, "Rye");
                var staples = app.Do("back");
                Assert.Contains("\"Cache: None | Rye | 0 units\"", staples);
                // Delete on the category page enters the same check-and-confirm mode as bulk
                // delete.
                app.Do("tap Delete");
                app.Do("row listView Rye");
                Press(app, "button", "DELETE");
                staples = app.Do("tap YES");
                Assert.DoesNotContain("Rye", staples);
                Assert.Contains("Oats", staples);
                Assert.Null(ItemNamed(app, "Rye"));
                app.AssertNoErrors();
            }
        }

        [Fact]
        public void ReferenceSearchNamesTheItemWithItsUnitsAndCategoryAndRenameSaves()
        {
            using (var app = Skipped())
            {
                app.Do("tab Inventory");
                app.Do("tap #allGroupsLabel");
                app.Do("tap Add");
                var found = app.Do("type searchEntry rice");
                // Reference results are headed by their category path; picking one and tapping OK
                // creates an item with that name, the bags unit and the Staples group.
                Assert.Contains("\"Food, Staples\"", found);
                // The reference row's text starts with spaces, and the tap matches it exactly.
                app.Do("tap \"   Rice, 20 lb bag\"");
                var page = app.Do("tap OK");
                Assert.Contains("#nameLabel \"Rice, 20 lb bag\"", page);
                Assert.Contains("] \"bags\"", page);
                Assert.Contains("\" Food > Staples\"", page);
                app.Do("tap nameLabel");
                app.Do("type nameEntry White rice");
                // Tapping the name opens its entry, and SAVE stores the new name on the same item.
                Assert.Contains("#nameLabel \"White rice\"", app.Do("tap SAVE"));
                var item = ItemNamed(app, "White rice");
                Assert.Equal(Group_(app, "Staples"), item.GroupId);
                // unitIndexMap turns the stored unit index back into its name.
                Assert.Equal("bags", ItemsReferenceDAO.unitIndexMap[item.Units]);
                app.AssertNoErrors();
            }
        }

        [Fact]
        public void PickersSetCategoryCacheAndUnits()
        {
            using (var app = Skipped())
            {
                NewItem(app, "Soup", "Food");
                app.Do("tab Inventory");
                app.Do("row listView Soup");
                // Tapping the group, cache and units labels each opens a picker list; OK applies
                // the chosen row and saves it.
                app.Do("tap Food");
                app.Do("row list Canned");
                app.Do("tap OK");
                app.Do("tap None");
                app.Do("row list Vehicle");
                app.Do("tap OK");
                app.Do("tap units");
                app.Do("row list cans");
                var page = app.Do("tap OK");
                Assert.Contains("\" Food > Canned\"", page);
                Assert.Contains("\"Vehicle\"", page);
                var item = ItemNamed(app, "Soup");
                Assert.Equal(Group_(app, "Canned"), item.GroupId);
                Assert.Equal("Vehicle", app.OnUi(() => App.cacheDAO.Get(item.CacheId).Name));
                Assert.Equal("cans", ItemsReferenceDAO.unitIndexMap[item.Units]);
                app.AssertNoErrors();
            }
        }

        [Fact]
        public void CountsExpiryAndNotesAreSaved()
        {
            using (var app = Skipped())
            {
                NewItem(app, "Soup", "Food");
                app.Do("tab Inventory");
                app.Do("row listView Soup");
                app.Do("tap onHandLayout");
                app.Do("type onHandEntry 5");
                app.Do("tap SAVE");
                // The + next to on hand adds one, so 5 becomes 6.
                Press(app, "button", "+");
                app.Do("tap desiredLayout");
                app.Do("type desiredEntry 8");
                app.Do("tap SAVE");
                // The expiry label reads none until a date is set, and the date command answers
                // the picker.
                Press(app, "label", "none");
                app.Do("date 2027-03-01");
                app.Do("tap \"Tap to add notes\"");
                var page = app.Do("enter notesEditor Tomato, low salt");
                // Screen and store agree: 6 on hand, 8 desired, the date and the notes.
                Assert.Contains("#onHandLayout \"6\"", page);
                Assert.Contains("#desiredLayout \"8\"", page);
                Assert.Contains("\"2027-03-01\"", page);
                Assert.Contains("\"Tomato, low salt\"", page);
                var item = ItemNamed(app, "Soup");
                Assert.Equal(new[] { 6, 8 }, new[] { item.Quantity, item.DesiredQuantity });
                Assert.Equal(new DateTime(2027, 3, 1), item.ExpiredDate);
                Assert.Equal("Tomato, low salt", item.Notes);
                app.AssertNoErrors();
            }
        }

        /// <summary>The numbers of the batch rows' tap areas, between the "Expires" heading and ADD BATCH.</summary>
        static string[] BatchRows(PhoneApp app)
        {
            // The slice runs from the Expires heading to the ADD BATCH text, so tap areas
            // elsewhere on the page are left out and the numbers follow the batch rows' screen
            // order.
            var screen = app.Screen;
            var start = screen.IndexOf("  \"Expires\"\n");
            var rows = screen.Substring(start, screen.IndexOf("ADD BATCH...") - start);
            return Regex.Matches(rows, @"tap-area \[(\d+)\]").Select(m => m.Groups[1].Value).ToArray();
        }

        [Fact]
        public void BatchesAddEditDeleteAndCombineWhenTurnedOff()
        {
            using (var app = Skipped())
            {
                // The item's 4 units and its date become its first batch when batches are turned
                // on.
                NewItem(app, "Soup", "Food", quantity: 4, expires: "2027-05-01");
                app.Do("tab Inventory");
                app.Do("row listView Soup");
                app.Do("toggle batchesSwitch");
                app.Do("tap OK");
                // Adds batches of 2 and 1, so on hand becomes 4 + 2 + 1 = 7.
                foreach (var (count, date) in new[] { ("2", "2027-02-01"), ("1", "2027-09-01") })
                {
                    app.Do("tap \"ADD BATCH...\"");
                    app.Do("tap batchOnHandLayout");
                    app.Do("type batchOnHandEntry " + count);
                    app.Do("tap noExpiredBatchDateLayout");
                    app.Do("date " + date);
                    app.Do("tap okAddBatchButton");
                }
                Assert.Equal(7, ItemNamed(app, "Soup").Quantity);
                app.Do("tap " + BatchRows(app)[0]);          // the first batch: 4, 2027-05-01
                app.Do("tap batchOnHandLayout");
                var popup = app.Do("type batchOnHandEntry ");        // cleared: the count stays 4, and the popup's + counts on from it
                // The last + on the screen belongs to the popup, since the page behind it has its
                // own.
                var plus = Regex.Matches(popup, @"button \[(\d+)\] ""\+""").Last().Groups[1].Value;
                Assert.Contains("#batchOnHandLayout \"5 | units\"", app.Do("tap " + plus));
                app.Do("tap batchOnHandLayout");
                app.Do("type batchOnHandEntry 3");
                app.Do("tap okEditBatchButton");
                // Setting the first batch to 3 drops the total to 3 + 2 + 1 = 6.
                Assert.Equal(6, ItemNamed(app, "Soup").Quantity);
                app.Do("tap " + BatchRows(app)[2]);          // the third batch: 1, 2027-09-01
                app.Do("tap deleteBatchButton");
                app.Do("tap YES");
                // Deleting the batch of 1 leaves 3 + 2 = 5.
                Assert.Equal(5, ItemNamed(app, "Soup").Quantity);
                app.Do("toggle batchesSwitch");
                // Turning batches off merges them: on hand becomes 5, the expiry becomes the
                // earliest batch date, 2027-02-01, and no batch data is kept.
                var page = app.Do("tap YES");
                Assert.Contains("#onHandLayout \"5\"", page);
                Assert.Contains("\"2027-02-01\"", page);
                var item = ItemNamed(app, "Soup");
                Assert.Equal(new DateTime(2027, 2, 1), item.ExpiredDate);
                Assert.True(string.IsNullOrEmpty(item.Batches));
                app.AssertNoErrors();
            }
        }

        [Fact]
        public void DuplicateCopiesAndDeleteRemovesTheItem()
        {
            using (var app = Skipped())
            {
                NewItem(app, "Soup", "Food", quantity: 3, desired: 5);
                app.Do("tab Inventory");
                app.Do("row listView Soup");
                app.Do("tap Duplicate");
                app.Do("tap YES");
                // The copy keeps the on-hand count, giving two Soups with 3 each.
                Assert.Equal(new[] { 3, 3 }, app.OnUi(() => App.itemDAO.Get().Where(i => i.Name == "Soup").Select(i => i.Quantity).ToArray()));
                app.Do("tap Delete");
                app.Do("tap YES");
                // Delete on the item page returns to the inventory and removes only the open item.
                Assert.IsType<InventoryPage>(app.Page);
                Assert.Single(app.OnUi(() => App.itemDAO.Get().Where(i => i.Name == "Soup").ToList()));
                app.AssertNoErrors();
            }
        }

        [Fact]
        public void FreeLimitOpensThePurchasePopupRestoreSaysNotPurchasedCancelCloses()
        {
            using (var app = Skipped())
            {
                // 30 on hand to start, within the free 50.
                NewItem(app, "Soup", "Food", quantity: 30);
                app.Do("tab Inventory");
                app.Do("row listView Soup");
                app.Do("tap onHandLayout");
                app.Do("type onHandEntry 60");
                // 60 on hand exceeds the free 50, so SAVE is refused, the purchase popup opens and
                // the stored count stays 30.
                var page = app.Do("tap SAVE");
                Assert.Contains("The free version holds up to 50 on-hand items.", page);
                Assert.Contains("#onHandLayout \"30\"", page);
                Assert.Equal(30, ItemNamed(app, "Soup").Quantity);
                app.Do("tap \"RESTORE PURCHASE\"");
                Assert.Contains("Our records indicate that you have not purchased Unlimited.", app.WaitFor("not purchased"));
                app.Do("tap OK");
                app.Do("tap Duplicate");
                // Duplicating would double 30 to 60, over the limit, so the popup opens again and
                // no copy is made.
                Assert.Contains("The free version holds up to 50 on-hand items.", app.Do("tap YES"));
                Assert.DoesNotContain("The free version holds", app.Do("tap CANCEL"));
                Assert.Single(app.OnUi(() => App.itemDAO.Get()));
                Assert.False(Xamarin.Essentials.Preferences.Get("unlimited-purchased", false));
                app.AssertNoErrors();
            }
        }

        [Fact]
        public void EditorAddsAboveRenamesWithAQuickTabAndMoves()
        {
            using (var app = Skipped())
            {
                // Quick-tab groups show their tab number in the editor list.
                Assert.Contains("\"Food | - Quick Tab #1\"", OpenEditor(app));
                app.Do("row listView Staples");
                app.Do("tap \"Add above\"");
                app.Do("type nameEntry Grains");
                // Add above inserts the new category right before the selected one, here between
                // Food and Staples.
                Assert.Matches("\"Food \\| - Quick Tab #1\"\\n.*\"Grains\"\\n.*\"Staples\"", app.Do("tap okButton"));
                app.Do("row listView Grains");
                app.Do("tap Edit");
                app.Do("type nameEntry Grain");
                app.Do("tap tab2Button");
                // Assigning quick tab 2 takes it from Water, which now shows without a tab suffix.
                var list = app.Do("tap okButton");
                Assert.Contains("\"Grain | - Quick Tab #2\"", list);
                Assert.Contains("\"Water\"", list);
                Assert.Equal("Grain", app.OnUi(() => App.itemGroupDAO.GetQuick(2).Name));
                app.Do("row listView Grain");
                // Move down and Move up swap the selected category with its neighbour Staples.
                Assert.Matches("\"Staples\"\\n.*\"Grain \\| - Quick Tab #2\"", app.Do("tap \"Move down\""));
                app.Do("row listView Grain");
                Assert.Matches("\"Grain \\| - Quick Tab #2\"\\n.*\"Staples\"", app.Do("tap \"Move up\""));
                app.AssertNoErrors();
            }
        }

        [Fact]
        public void EditorRefusesToDeleteAQuickTabAndDeletesAnother()
        {
            using (var app = Skipped())
            {
                // Mixes gets an item so the later delete shows that items go with their group.
                NewItem(app, "Mix", "Mixes");
                OpenEditor(app);
                // Row 0 is Food, which holds quick tab 1, and its delete is refused with no
                // confirm button.
                app.Do("row listView 0");
                var refused = app.Do("tap Delete");
                Assert.Contains("can't be deleted as is", refused);
                Assert.DoesNotContain("#yesDeleteButton", refused);
                app.Do("tap cancelDeleteButton");
                app.Do("tap Close");
                app.Do("row listView Mixes");
                app.Do("tap Delete");
                // Deleting Mixes removes the group and its item Mix, and Food survives.
                var list = app.Do("tap yesDeleteButton");
                Assert.DoesNotContain("Mixes", list);
                Assert.False(app.OnUi(() => App.itemGroupDAO.Get().Any(g => g.Name == "Mixes")));
                Assert.Null(ItemNamed(app, "Mix"));
                Assert.True(app.OnUi(() => App.itemGroupDAO.Get().Any(g => g.Name == "Food")));
                app.AssertNoErrors();
            }
        }

        [Fact]
        public void NewCategoryWithNoRowSelectedGoesFirst()
        {
            using (var app = Skipped())
            {
                OpenEditor(app);
                // With no row selected, the new category is inserted at index 0 of the root
                // groups.
                app.Do("tap \"New Category\"");
                app.Do("type nameEntry Top");
                Assert.Contains("[2] 0: \"Top\"", app.Do("tap okButton"));
                Assert.Equal("Top", app.OnUi(() => App.itemGroupDAO.RootGroups()[0].Name));
                app.AssertNoErrors();
            }
        }

        [Fact]
        public void GroupDeleteKeepsQuickTabGroupsAndACacheDeleteKeepsGroups()
        {
            using (var app = Skipped())
            {
                NewItem(app, "Oats", "Staples", cacheId: 1);
                NewItem(app, "Rye", "Staples", cacheId: 2);
                NewItem(app, "Jerky", "Food");
                app.OnUi(() =>
                {
                    var staples = Group("Staples").Id;
                    // Passing 1 with the Staples group removes only Oats, the item in cache 1; the
                    // group stays, and Rye in cache 2 and Jerky remain.
                    App.itemGroupDAO.Delete(staples, 1);
                    Assert.True(App.itemGroupDAO.Exists(staples));
                    Assert.Equal(new[] { "Jerky", "Rye" }, App.itemDAO.Get().Select(i => i.Name).OrderBy(n => n));
                    var food = App.itemGroupDAO.GetQuick(1);
                    // Deleting the quick-tab group Food keeps Food itself but removes its child
                    // groups and every item under it, Rye and Jerky included.
                    App.itemGroupDAO.Delete(food.Id);
                    Assert.True(App.itemGroupDAO.Exists(food.Id));
                    Assert.Empty(App.itemGroupDAO.Children(food.Id));
                    Assert.Empty(App.itemDAO.Get());
                    return 0;
                });
                app.AssertNoErrors();
            }
        }
    }
}

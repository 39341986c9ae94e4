/*
 * Drives the app in a simulated phone session through its first launch. A fresh start must land on
 * the welcome page. Skipping onboarding must build the stock group tree and show the four tabs. A
 * restart after skipping must go straight to the tabs, and each tab must show its own page. Every
 * test starts its own app inside a using block, so it is disposed when the test ends, and every
 * test finishes with AssertNoErrors.
 */
using System.Linq;
using Xunit;

namespace Inventory.Tests
{
    /// <summary>The first start, skipping onboarding, a second start and the main tabs.</summary>
    public class StartTests
    {
        /// <summary>
        /// Dismisses onboarding with CANCEL and then YES, and blocks until the tab bar is on
        /// screen, so the caller's next step acts on the main tabs and not on a dialog still
        /// closing.
        /// </summary>
        static void Skip(PhoneApp app)
        {
            app.Do("tap CANCEL");
            app.Do("tap YES");
            app.WaitFor("tabs:");
        }

        [Fact]
        public void FirstStartOpensTheWelcomePage()
        {
            using (var app = PhoneApp.Start())
            {
                Assert.IsType<OnboardWelcomePage>(app.Page);
                Assert.Contains("Welcome to Inventory Wolf!", app.Screen);
                app.AssertNoErrors();
            }
        }

        [Fact]
        public void SkipBuildsTheStockTreeAndOpensTheMainTabs()
        {
            using (var app = PhoneApp.Start())
            {
                Skip(app);
                Assert.IsType<StartPage>(app.Page);
                Assert.Contains("tabs: *1 Home  2 Inventory  3 Caches  4 Reports", app.Screen);
                // Group 1 is read on the UI thread and taken here as the food group; skipping must
                // have given it child groups, or the check below would pass vacuously.
                var food = app.OnUi(() => App.itemGroupDAO.GetQuick(1, true));
                Assert.NotEmpty(food.ChildGroups);
                app.Do("tab Inventory");
                // The list is loaded in the background after the tab appears.
                var inventory = app.Session.WaitFor(s => food.ChildGroups.All(g => s.Contains("\"" + g.Name + " |")));
                // Each child group's name must appear quoted and followed by " |" in the screen
                // text the wait returned.
                foreach (var group in food.ChildGroups)
                    Assert.Contains("\"" + group.Name + " |", inventory);
                app.AssertNoErrors();
            }
        }

        [Fact]
        public void SecondStartOpensTheMainTabsDirectly()
        {
            using (var app = PhoneApp.Start())
            {
                Skip(app);
                // The test expects the skip to survive Restart, so the second start must go to the
                // start page under the tabbed main page, not to the welcome page.
                app.Restart();
                Assert.IsType<StartPage>(app.Page);
                Assert.IsType<MainTabbedPage>(app.OnUi(() => App.Current.MainPage));
                app.AssertNoErrors();
            }
        }

        [Fact]
        public void SwitchingTabsShowsEachPage()
        {
            using (var app = PhoneApp.Start())
            {
                Skip(app);
                // Selects the tab by position rather than by name; the Inventory content fills in
                // later, so the step waits for the first quick label before checking the page.
                app.Do("tab 2");
                Assert.Contains("#quick0Label \"Food\"", app.WaitFor("#quick0Label \"Food\""));
                Assert.IsType<InventoryPage>(app.Page);
                // Do returns the screen text after the action, so each tab's content is checked
                // directly on its result.
                Assert.Contains("\"Shelter-in-place |", app.Do("tab 3"));
                Assert.IsType<CachesPage>(app.Page);
                Assert.Contains("\"Shopping list\"", app.Do("tab 4"));
                Assert.IsType<ReportsPage>(app.Page);
                Assert.Contains("#summaryLabel \"Summary\"", app.Do("tab Home"));
                Assert.IsType<StartPage>(app.Page);
                app.AssertNoErrors();
            }
        }
    }
}

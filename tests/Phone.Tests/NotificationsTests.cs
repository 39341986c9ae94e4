/*
 * Drives Settings in the running phone app and checks the effects outside it. Turning expiry
 * notifications on must create an SNS topic named for the device and a row in the iw-expirations
 * DynamoDB table holding date tags. Turning them off must remove both. The static helpers read
 * those stores directly. Tag computes the tag expected for a day offset through the app's own
 * ExpiryNotifications.UtcAdjust and yyyyMMdd format, so assertions match what the app writes.
 * Every test that turns notifications on turns them off again before it ends. The other tests
 * cover buying Unlimited, switching units and opening the editors.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Amazon.DynamoDBv2.Model;
using Amazon.SimpleNotificationService;
using Plugin.InAppBilling;
using Xamarin.Essentials;
using Xunit;

namespace Inventory.Tests
{
    /// <summary>Expiry notifications and the rest of Settings.</summary>
    public class NotificationsTests : SettingsFixture
    {
        /// <summary>
        /// Read through OnUi so the device id comes from the running app; the topic is this fixed
        /// prefix followed by that id.
        /// </summary>
        static string Topic(PhoneApp app) => app.OnUi(() => "iw-notify-device_" + AWSUtils.DeviceId);

        /// <summary>
        /// For Tag(10), today plus 10 days is passed through UtcAdjust and formatted yyyyMMdd, the
        /// same form the app stores for that day.
        /// </summary>
        static string Tag(int daysFromToday) => ExpiryNotifications.UtcAdjust(DateTime.Today.AddDays(daysFromToday)).ToString("yyyyMMdd");

        /// <summary>The topic's row in iw-expirations, or null.</summary>
        static string Expirations(string topic)
        {
            using (var client = Dynamo())
            {
                // Looks the row up by its Topic key. A missing row comes back as a null or empty
                // Item, and both map to null, so tests can assert that the row is gone.
                var item = client.GetItemAsync("iw-expirations", new Dictionary<string, AttributeValue> { ["Topic"] = new AttributeValue { S = topic } }).Result.Item;
                return item == null || item.Count == 0 ? null : item["Expirations"].S;
            }
        }

        /// <summary>
        /// True only when some topic has this value and the store holds at least one subscription
        /// of any kind; it turns false as soon as either the topic or every subscription is gone.
        /// </summary>
        static bool TopicExists(string topic) => LocalSns.Change(store => store.Topics.ContainsValue(topic) && store.Subscriptions.Count > 0);

        /// <summary>An item expiring in 40 days, then notifications turned on (lead time 30 days).</summary>
        PhoneApp OnWithAnItem()
        {
            var app = Open();
            // The item's expiry is written as yyyy-MM-dd, 40 days out. With the 30-day lead time
            // the expected notice day is 40 - 30 = 10 days from today, which is the Tag(10)
            // asserted by callers.
            app.OnUi(() => App.itemDAO.Create("Beans", 1, 0, 1, 0, 0, DateTime.Today.AddDays(40).ToString("yyyy-MM-dd"), "", "", ""));
            // Callers only go on once the switch shows the checked ON state, so the SNS and
            // DynamoDB reads that follow see the result of turning it on.
            Unlock(app, "#notificationsButton");
            app.WaitFor("#notificationsButton \"ic_check_box_checked.png\"\n  \"ON\"");
            return app;
        }

        [Fact]
        public void NotificationsOnRegisterTheTopicAndTheRowAndOffClearsBoth()
        {
            using (var app = OnWithAnItem())
            {
                string topic = Topic(app);
                Assert.True(TopicExists(topic));
                Assert.Equal(Tag(10), Expirations(topic));
                app.Do("tap #notificationsButton");
                app.WaitFor("#notificationsButton \"ic_check_box_unchecked.png\"\n  \"OFF\"");
                // Off must delete both the topic and the row; checking both catches a switch-off
                // that leaves one of them behind.
                Assert.False(TopicExists(topic));
                Assert.Null(Expirations(topic));
                app.AssertNoErrors();
            }
        }

        [Fact]
        public void BuyUnlimitedInSettingsRefusesWhileUnpaidAndWithAPurchaseTurnsTheSwitchOn()
        {
            using (var app = Open())
            {
                app.Do("tap #notificationsButton");
                // With no purchase in the billing stub, the buy path shows this refusal, and after
                // OK the switch is still OFF.
                Assert.Contains("\"Could not purchase Unlimited at this time. Try again later.\"", app.Do("tap BUY UNLIMITED"));
                Assert.Contains("#notificationsButton \"ic_check_box_unchecked.png\"\n  \"OFF\"", app.Do("tap OK"));
                // A purchased entry for this product id lets the next BUY UNLIMITED succeed.
                CrossInAppBilling.TestPurchases.Add(new InAppBillingPurchase { ProductId = "iw20200528", State = PurchaseState.Purchased, PurchaseToken = "t" });
                app.Do("tap #notificationsButton");
                // The thanks message may already be on the screen that Do returns, or it may
                // appear later, so both screens are joined before checking.
                Assert.Contains("Thanks for purchasing", app.Do("tap BUY UNLIMITED") + app.WaitFor("Thanks for purchasing"));
                app.Do("tap OK");
                Assert.Contains("#notificationsButton \"ic_check_box_checked.png\"\n  \"ON\"", app.WaitFor("#notificationsButton \"ic_check_box_checked.png\"\n  \"ON\""));
                // Off again: the setting lives on in the process, where the next test's app starts.
                app.Do("tap #notificationsButton");
                app.WaitFor("#notificationsButton \"ic_check_box_unchecked.png\"\n  \"OFF\"");
                app.AssertNoErrors();
            }
        }

        [Fact]
        public void ChangingTheLeadDaysRewritesTheRow()
        {
            using (var app = OnWithAnItem())
            {
                app.Do("enter #notificationDaysEntry 7");
                // Lowering the lead from 30 to 7 days moves the notice day from 40 - 30 = 10 to 40
                // - 7 = 33. The preference stored under this key follows the entry.
                Assert.Equal(Tag(33), Expirations(Topic(app)));
                Assert.Equal(7, app.OnUi(() => Preferences.Get("expiry-notifications-days", 30)));
                app.Do("tap #notificationsButton");
                app.WaitFor("#notificationsButton \"ic_check_box_unchecked.png\"\n  \"OFF\"");
                app.AssertNoErrors();
            }
        }

        [Fact]
        public void TheStatusShowsOnHomeAndInSettings()
        {
            using (var app = OnWithAnItem())
            {
                Assert.Contains("\"Expiry notifications:\"\n  \"ON\"", app.Do("back"));
                app.Do("network off");
                // Without the network the status stays ON but gains the Need Internet suffix, here
                // on Home and below on the Settings button; turning the network back on drops the
                // suffix.
                Assert.Contains("\"Expiry notifications:\"\n  \"ON (Need Internet)\"", app.WaitFor("ON (Need Internet)"));
                app.Do("tap Menu");
                Assert.Contains("#notificationsButton \"ic_check_box_checked.png\"\n  \"ON (Need Internet)\"", app.Do("tap Settings"));
                app.Do("network on");
                app.WaitFor("#notificationsButton \"ic_check_box_checked.png\"\n  \"ON\"");
                app.Do("tap #notificationsButton");
                app.WaitFor("\"OFF\"");
                Assert.Contains("\"Expiry notifications:\"\n  \"OFF\"", app.Do("back"));
                app.AssertNoErrors();
            }
        }

        [Fact]
        public void DateTagsAreTheComingNotificationDaysEarliestFiftyAtMost()
        {
            using (var app = Open())
            {
                string Day(int days) => DateTime.Today.AddDays(days).ToString("yyyy-MM-dd");
                app.OnUi(() =>
                {
                    // The 55 items expire 40 to 94 days out, so with the default 30-day lead their
                    // notice days are 10 to 64. The past-notice item gives 10 - 30 = -20, which is
                    // before today and is left out. The batches item gives 35 - 30 = 5.
                    for (int i = 0; i < 55; i++) App.itemDAO.Create("Item " + i, 1, 0, 1, 0, 0, Day(40 + i), "", "", "");
                    App.itemDAO.Create("Past notice", 1, 0, 1, 0, 0, Day(10), "", "", "");
                    App.itemDAO.Create("Batches", 1, 0, 2, 0, 0, Day(35), "", "", "1:" + Day(35) + ";2:");
                    return 0;
                });
                var tags = ExpiryNotifications.DateTags().Result;
                // Of the 56 upcoming days, only the earliest 50 are kept, in order: tags[0] is day
                // 5, tags[1] is day 10, and tags[49] is day 10 + 48 = 58.
                Assert.Equal(50, tags.Length);
                Assert.Equal(Tag(5), tags[0]);
                Assert.Equal(Tag(10), tags[1]);
                Assert.Equal(Tag(58), tags[49]);
            }
        }

        [Fact]
        public void MetricAndBackChangeTheUnitsOfTheReferenceSearch()
        {
            using (var app = Open())
            {
                // Opens Add on the Inventory tab, types rice into the search, backs out to Home,
                // and returns the screen that was shown while searching.
                string Search()
                {
                    app.Do("tab Inventory");
                    app.WaitFor("#quick0Label \"Food\"");
                    app.Do("tap Add");
                    string screen = app.Do("type #searchEntry rice");
                    app.Do("tap OK");
                    app.Do("back");
                    app.Do("tab Home");
                    return screen;
                }
                app.Do("tap #metricButton");
                app.Do("tap OK");
                // Metric lists the 10 kg bag; after switching back to imperial the list shows the
                // 20 lb one.
                Assert.Contains("Rice, 10 kg bag", Search());
                app.Do("tap #imperialButton");
                app.Do("tap OK");
                Assert.Contains("Rice, 20 lb bag", Search());
                app.AssertNoErrors();
            }
        }

        [Fact]
        public void TheEditorLinksOpenTheEditors()
        {
            using (var app = Open())
            {
                app.Do("tap Category editor");
                Assert.IsType<CategoryEditorPage>(app.Page);
                app.Do("back");
                app.Do("tap Cache editor");
                Assert.IsType<CacheEditorPage>(app.Page);
                app.Do("back");
                app.Do("tap Unit editor");
                Assert.IsType<UnitEditorPage>(app.Page);
                app.AssertNoErrors();
            }
        }
    }
}

/*
 * Tests the sync account lifecycle and the cloud sync, using a fixture that brings the app to
 * Settings and scripts the purchase, account creation and sign-in steps. The fixture also has
 * helpers that read the sync table straight from DynamoDB. Its constructor clears the test
 * purchases and points the local user pool and the SNS store at one temp folder, so every app
 * opened in the same test shares the same accounts. Several tests run one "device", dispose it,
 * and then start another with a new or reused data folder, comparing the cloud records by serial.
 * Background work is awaited by polling either the screen or the table, and Dispose clears the
 * shared state and deletes the folders.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using Amazon.CognitoIdentityProvider;
using Amazon.DynamoDBv2;
using Amazon.DynamoDBv2.Model;
using Amazon.SimpleNotificationService;
using Plugin.InAppBilling;
using Xamarin.Essentials;
using Xunit;

namespace Inventory.Tests
{
    /// <summary>
    /// Settings as the user reaches it, behind the purchase gate that only the test's own purchase
    /// opens; sign-in and SNS stores in one folder shared by the "devices" of a test. Needs the local
    /// services (stubs/start-services.sh).
    /// </summary>
    public class SettingsFixture : IDisposable
    {
        /// <summary>
        /// NewAccount creates every account with this password, and SignIn uses it by default; the
        /// forgot-password test expects it to be rejected after the reset.
        /// </summary>
        public const string Password = "Passw0rd!";
        /// <summary>
        /// A new random folder for each fixture instance; xUnit builds a new test-class instance
        /// per test, so each test gets its own cloud.
        /// </summary>
        protected readonly string cloud = Path.Combine(Path.GetTempPath(), "phone-tests-cloud-" + Guid.NewGuid().ToString("N"));
        /// <summary>
        /// Data folders passed to Open; Dispose deletes them together with the cloud folder.
        /// </summary>
        readonly List<string> dirs = new List<string>();

        public SettingsFixture()
        {
            // Clearing the purchases first makes the gate start closed; only Unlock adds one.
            CrossInAppBilling.TestPurchases.Clear();
            // Both local services use the same folder, so a second app in the same test finds the
            // users the first one created.
            LocalUserPool.Folder = LocalSns.Folder = cloud;
        }

        /// <summary>The app past onboarding, on Settings; a folder given is kept for a restart.</summary>
        public PhoneApp Open(string dataDir = null)
        {
            // Only a folder given by the caller is recorded for deletion.
            if (dataDir != null) dirs.Add(dataDir);
            var app = PhoneApp.Start(dataDir);
            // Waits up to 10000 ms for either the tab bar or the welcome page, because a reused
            // folder has already passed onboarding; the skip steps run only when the welcome text
            // is showing.
            if (app.Session.WaitFor(screen => screen.Contains("tabs:") || screen.Contains("Welcome"), 10000).Contains("Welcome to Inventory Wolf!")) { app.Do("tap CANCEL"); app.Do("tap YES"); app.WaitFor("tabs:"); }
            app.Do("tap Menu");
            app.Do("tap Settings");
            // The notifications switch stays disabled until the page's first status comes back.
            app.Session.WaitFor(s => s.Split('\n').Any(l => l.Contains("#notificationsButton") && !l.EndsWith("(disabled)")));
            return app;
        }

        /// <summary>Taps a gated switch, then restores the purchase the test grants, which replays it.</summary>
        public static void Unlock(PhoneApp app, string gatedSwitch)
        {
            // The purchase is added before the tap so that RESTORE PURCHASE in the popup finds a
            // purchased item; it stays in the list until Dispose clears it.
            CrossInAppBilling.TestPurchases.Add(new InAppBillingPurchase { ProductId = "iw20200528", State = PurchaseState.Purchased, PurchaseToken = "t" });
            app.Do("tap " + gatedSwitch);
            app.Do("tap RESTORE PURCHASE");
            Assert.Contains("Thanks for purchasing", app.WaitFor("Thanks for purchasing"));
            app.Do("tap OK");
        }

        public static string SignIn(PhoneApp app, string email, string password = Password)
        {
            app.Do("type #syncEmail " + email);
            app.Do("type #syncPassword " + password);
            // Returns the screen after SIGN IN, so callers can search it together with a later
            // WaitFor when the outcome may appear either at once or later.
            return app.Do("tap SIGN IN");
        }

        /// <summary>Sync on, a new account created, verified and signed in: the first sync done.</summary>
        public static string NewAccount(PhoneApp app)
        {
            Unlock(app, "#syncButton");
            // Twelve hex digits of a new Guid make each address distinct, so accounts from
            // different devices in one cloud folder never clash.
            string email = "u" + Guid.NewGuid().ToString("N").Substring(0, 12) + "@example.com";
            app.Do("type #syncEmail " + email);
            app.Do("type #syncPassword " + Password);
            app.Do("tap CREATE ACCOUNT");
            app.WaitFor("Awaiting verification code");
            app.Do("tap OK");
            // The verification code is taken from the local user pool for this address, so no mail
            // is involved.
            app.Do("type #verificationCodeEntry " + LocalUserPool.CodeFor(email));
            app.Do("tap VERIFY");
            // "Last sync:" appearing marks the end of the first sync, so callers can read the
            // cloud records right away.
            Assert.Contains("Last sync:", app.WaitFor("Last sync:"));
            return email;
        }

        /// <summary>
        /// Uses placeholder credentials and the DynamoDB config from ServiceUrls; callers own the
        /// client and dispose it.
        /// </summary>
        public static AmazonDynamoDBClient Dynamo() => new AmazonDynamoDBClient(new Amazon.Runtime.BasicAWSCredentials("k", "s"), ServiceUrls.DynamoDBConfig(Amazon.RegionEndpoint.USWest2));

        /// <summary>The account's records in iw-sync-data, by serial.</summary>
        public static List<Dictionary<string, AttributeValue>> Records(string accountId)
        {
            using (var client = Dynamo())
            {
                // Queries on the accountId key alone; Query returns items in sort-key order, and
                // the tests read Last() as the newest record. A null Items becomes an empty list
                // so Count and Assert.Empty still work.
                return client.QueryAsync(new QueryRequest
                {
                    TableName = "iw-sync-data",
                    KeyConditionExpression = "accountId = :a",
                    ExpressionAttributeValues = new Dictionary<string, AttributeValue> { [":a"] = new AttributeValue { S = accountId } }
                }).Result.Items ?? new List<Dictionary<string, AttributeValue>>();
            }
        }

        /// <summary>Waits (up to 10 s) for what the app does in the background.</summary>
        public static void Until(Func<bool> condition)
        {
            // Checks at most 100 times, 100 ms apart (about 10 s), and returns silently on
            // timeout, so callers assert the condition again afterwards.
            for (int i = 0; i < 100 && !condition(); i++) System.Threading.Thread.Sleep(100);
        }

        /// <summary>
        /// Only a path; nothing is created, and it is cleaned up only once passed to Open.
        /// </summary>
        public static string NewDir() => Path.Combine(Path.GetTempPath(), "phone-tests-" + Guid.NewGuid().ToString("N"));

        public void Dispose()
        {
            CrossInAppBilling.TestPurchases.Clear();
            LocalUserPool.Folder = LocalSns.Folder = null;
            // A folder that was never created throws DirectoryNotFoundException, an IOException,
            // and is skipped along with folders still in use.
            foreach (var dir in dirs.Append(cloud)) try { Directory.Delete(dir, true); } catch (IOException) { }
        }
    }

    /// <summary>The sync account and the cloud sync.</summary>
    public class SyncTests : SettingsFixture
    {
        [Fact]
        public void WithTheGateClosedTurningSyncOrNotificationsOnOpensThePurchasePopup()
        {
            using (var app = Open())
            {
                // Without a purchase each gated switch opens the upgrade popup instead of
                // switching; CANCEL dismisses it before the next tap.
                Assert.Contains("Please upgrade to turn data sync on.", app.Do("tap #syncButton"));
                app.Do("tap CANCEL");
                Assert.Contains("Please upgrade to turn notifications on.", app.Do("tap #notificationsButton"));
                // Neither the sync state nor the expiry-notifications preference may have changed.
                Assert.False(app.OnUi(() => SyncUtils.CurrentState.SyncOn || Preferences.Get("expiry-notifications-on", false)));
                app.AssertNoErrors();
            }
        }

        [Fact]
        public void CreateVerifySignInSyncsTheInventoryAndHomeShowsIt()
        {
            using (var app = Open())
            {
                NewAccount(app);
                var records = Records(app.OnUi(() => AWSUtils.SyncAccountId));
                Assert.Single(records);
                // The first sync writes exactly one record, with serial 1, whose inventory text
                // holds the quoted group name Staples.
                Assert.Equal("1", records[0]["serial"].N);
                Assert.Contains("\"Staples\"", records[0]["inventory"].S);
                var home = app.Do("back");
                // The screen text puts the label and its status on consecutive lines, the status
                // indented by two spaces.
                Assert.Contains("\"Data sync:\"\n  \"ON\"", home);
                Assert.Contains("Last sync:", home);
                app.AssertNoErrors();
            }
        }

        [Fact]
        public void ASecondDeviceKeepingTheCloudsInventoryGetsTheFirstDevicesItems()
        {
            string email;
            using (var first = Open())
            {
                // Rice is created before the account, so the first sync uploads it.
                first.OnUi(() => App.itemDAO.Create("Rice", 1));
                email = NewAccount(first);
            }
            using (var second = Open())
            {
                Unlock(second, "#syncButton");
                SignIn(second, email);
                // Signing in to an account that already has data prompts; after OK the second
                // device must end up with the first device's Rice.
                Assert.Contains("This account already holds an inventory.", second.WaitFor("already holds"));
                second.Do("tap OK");
                second.WaitFor("Last sync:");
                Assert.NotNull(second.OnUi(() => App.itemDAO.GetForName("Rice")));
                second.AssertNoErrors();
            }
        }

        [Fact]
        public void ChangesOnTwoDevicesMeetThroughTheCloud()
        {
            string dir = NewDir(), email;
            using (var first = Open(dir))
            {
                first.OnUi(() => App.itemDAO.Create("Rice", 1));
                email = NewAccount(first);
                // Beans is added after the first sync and only ever reaches the first device's own
                // folder, dir.
                first.OnUi(() => App.itemDAO.Create("Beans", 1));   // not synced yet
            }
            using (var second = Open())
            {
                Unlock(second, "#syncButton");
                SignIn(second, email);
                second.WaitFor("already holds");
                second.Do("tap OK");
                second.WaitFor("Last sync:");
                // OnUi takes a function with a result, so the lambda returns 0 after saving the
                // changed quantity.
                second.OnUi(() => { var rice = App.itemDAO.GetForName("Rice"); rice.Quantity = 5; App.itemDAO.Save(rice); return 0; });
                second.Do("back");
                second.Do("tap SYNC NOW");
                string account = second.OnUi(() => AWSUtils.SyncAccountId);
                // The second device's sync adds serial 2, raising the count from 1 to 2.
                Until(() => Records(account).Count == 2);
                Assert.Equal(2, Records(account).Count);
            }
            // Reopens the first device on the same folder, still signed in and still holding the
            // unsynced Beans.
            using (var first = PhoneApp.Start(dir))
            {
                first.WaitFor("SYNC NOW");
                first.Do("tap SYNC NOW");
                string account = first.OnUi(() => AWSUtils.SyncAccountId);
                // Serials 1 (first device), 2 (second device) and 3 (this sync): the first device
                // must take Rice's quantity of 5 from the cloud and keep its local Beans.
                Until(() => Records(account).Count == 3);
                Assert.Equal(5, first.OnUi(() => App.itemDAO.GetForName("Rice").Quantity));
                Assert.NotNull(first.OnUi(() => App.itemDAO.GetForName("Beans")));
                var last = Records(account).Last();
                // The newest record, serial 3, must contain Beans, so the merged inventory was
                // also uploaded.
                Assert.Equal("3", last["serial"].N);
                Assert.Contains("\"Beans\"", last["inventory"].S);
                first.AssertNoErrors();
            }
        }

        [Fact]
        public void ForgotPasswordSetsANewOneAndSignsIn()
        {
            using (var app = Open())
            {
                string email = NewAccount(app);
                app.Do("tap SIGN OUT");
                app.Do("tap FORGOT PASSWORD");
                app.WaitFor("Setting new password");
                app.Do("tap OK");
                app.Do("type #newPasswordEntry N3wPassw0rd!");
                // A wrong code leaves the new-password fields ready for another try.
                app.Do("type #verificationCodeEntry x");
                app.Do("tap SET PASSWORD");
                // The wrong code "x" is rejected with a popup, which OK dismisses before the real
                // code is entered.
                app.WaitFor("Invalid verification code");
                app.Do("tap OK");
                app.Do("type #verificationCodeEntry " + LocalUserPool.CodeFor(email));
                app.Do("tap SET PASSWORD");
                // Setting the password also signs in, and the app reports that the account already
                // has an inventory.
                app.WaitFor("already holds");
                app.Do("tap OK");
                Assert.Contains("SIGN OUT", app.WaitFor("Last sync:"));
                app.Do("tap SIGN OUT");
                // The old password must now fail; joining Do's screen with WaitFor's catches the
                // message whether it appears at once or later.
                Assert.Contains("Incorrect email or password.", SignIn(app, email, Password) + app.WaitFor("Incorrect"));
                app.AssertNoErrors();
            }
        }

        [Fact]
        public void SignOutForgetsTheTokenAndHomeAsksToSignIn()
        {
            using (var app = Open())
            {
                NewAccount(app);
                Assert.Contains("Sign-in required", app.Do("tap SIGN OUT") + app.WaitFor("Sign-in required"));
                // Signing out must leave the stored sync token empty.
                Assert.Equal("", app.OnUi(() => Preferences.Get("sync-token", "")));
                Assert.Contains("\"Data sync:\"\n  \"SIGN-IN\"", app.Do("back"));
                app.AssertNoErrors();
            }
        }

        [Fact]
        public void DeleteAccountRemovesTheCloudDataAndTheUser()
        {
            using (var app = Open())
            {
                string email = NewAccount(app);
                string account = app.OnUi(() => AWSUtils.SyncAccountId);
                app.Do("tap DELETE ACCOUNT");
                app.Do("tap YES");
                Assert.Contains("Account deleted.", app.WaitFor("Account deleted."));
                // The account's records are gone as soon as the deletion message shows.
                Assert.Empty(Records(account));
                app.Do("tap OK");
                // Signing in again must fail because the user no longer exists in the local pool.
                Assert.Contains("UserNotFoundException", SignIn(app, email) + app.WaitFor("UserNotFound"));
                app.AssertNoErrors();
            }
        }

        [Fact]
        public void SyncRunsByItselfWhenTheConnectionComesBack()
        {
            using (var app = Open())
            {
                NewAccount(app);
                string account = app.OnUi(() => AWSUtils.SyncAccountId);
                app.Do("network off");
                // Rice is created while offline, so no sync can carry it yet.
                app.OnUi(() => App.itemDAO.Create("Rice", 1));
                app.Do("network on");
                // With no tap, reconnecting alone must produce serial 2 with Rice.
                Until(() => Records(account).Count == 2);
                Assert.Contains("\"Rice\"", Records(account).Last()["inventory"].S);
                app.AssertNoErrors();
            }
        }

        [Fact]
        public void TheStateMachineMovesThroughItsStates()
        {
            using (var app = Open())
            {
                // Runs one event through the state machine, waits for it to finish and returns the
                // state it reached; events are raw ints, and each assert below gives the state
                // expected after the previous one.
                int After(int syncEvent) { SyncUtils.RunFSM(syncEvent).Wait(); return SyncUtils.DetermineCurrentState(); }
                Assert.Equal(SyncUtils.STATUS_OFF, SyncUtils.DetermineCurrentState());
                Assert.Equal(SyncUtils.STATUS_SIGN_IN, After(0));
                Assert.Equal(SyncUtils.STATUS_VERIFY_EMAIL, After(2));
                Assert.Equal(SyncUtils.STATUS_SIGN_IN, After(3));
                Assert.Equal(SyncUtils.STATUS_VERIFY_PASSWORD, After(4));
                Assert.Equal(SyncUtils.STATUS_OFF, After(1));
                Assert.Equal(SyncUtils.STATUS_SIGN_IN, After(0));
                Assert.Equal(SyncUtils.STATUS_SIGN_IN_FAILED, After(7));
                Assert.Contains("\"Data sync:\"\n  \"SIGN-IN FAILED\"", app.Do("back"));
                // An invalid token makes event 5 fail and land in the retry state shown on screen.
                SyncUtils.CurrentState.Token = "not-a-token";
                Assert.Equal(SyncUtils.STATUS_ON_ERROR, After(5));
                Assert.Contains("\"ON (Needs retry)\"", app.Do("show"));
                app.Do("network off");
                // With the network off, the state is worked out as needing internet without
                // running any event.
                Assert.Equal(SyncUtils.STATUS_ON_NEED_INTERNET, SyncUtils.DetermineCurrentState());
                app.Do("network on");
                Assert.Equal(SyncUtils.STATUS_SIGN_IN, After(8));
                // Event 8 returns to sign-in and must also empty the stored token.
                Assert.Equal("", Preferences.Get("sync-token", ""));
            }
        }

        [Fact]
        public void AnotherHoldersLockMakesTheSyncWaitForARetry()
        {
            using (var app = Open())
            {
                NewAccount(app);
                string account = app.OnUi(() => AWSUtils.SyncAccountId);
                app.Do("back");
                var client = Dynamo();
                // A lease that ran out is taken over; releasing it afterwards leaves the new holder's lock.
                var expired = AWSUtils.AcquireLockAsync(client, account, TimeSpan.FromMilliseconds(1)).Result;
                System.Threading.Thread.Sleep(50);
                var held = AWSUtils.AcquireLockAsync(client, account, TimeSpan.FromMinutes(1)).Result;
                Assert.NotNull(held);
                // Releasing the old, expired handle must not free the new holder's lock, so the
                // third acquire gets null.
                AWSUtils.ReleaseLockAsync(client, expired).Wait();
                Assert.Null(AWSUtils.AcquireLockAsync(client, account, TimeSpan.FromMinutes(1)).Result);
                app.OnUi(() => App.itemDAO.Create("Rice", 1));
                // The app's sync meets the held lock, shows the retry state and must not write a
                // second record.
                app.Do("tap SYNC NOW");
                var screen = app.WaitFor("Another device is syncing");
                Assert.Contains("\"ON (Needs retry)\"", screen);
                Assert.Contains("Another device is syncing", screen);
                Assert.Single(Records(account));
                // Once the lock is released, RETRY syncs normally and the record count goes from 1
                // to 2.
                AWSUtils.ReleaseLockAsync(client, held).Wait();
                app.Do("tap RETRY");
                Assert.Contains("\"Data sync:\"\n  \"ON\"", app.WaitFor("\"Data sync:\"\n  \"ON\""));
                Until(() => Records(account).Count == 2);
                Assert.Equal(2, Records(account).Count);
                app.AssertNoErrors();
            }
        }
    }
}

/*
 * Runs the data-sync state for this device. State lives in CurrentState plus needsRetry, is stored
 * to Preferences by SaveState and is reloaded by InitState, which must run before the rest. RunFSM
 * applies an event, saves, broadcasts the derived status and then, for sign-in or auto-sync
 * events, runs Sync. Sync allows one run per process through a semaphore and one per account
 * through a DynamoDB lock. It compares the newest cloud record's serial with LocalSerial and a
 * saved base snapshot, then sends, adopts the cloud copy, or merges this device's item changes
 * onto it. Status changes reach the UI as SyncStatusMessage broadcasts.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Threading;
using System.Threading.Tasks;
using Amazon.DynamoDBv2.Model;
using Newtonsoft.Json;
using Xamarin.Essentials;
using Xamarin.Forms;

namespace Inventory
{
    /// <summary>
    /// The data-sync state machine. States (the codes SyncStatusMessage.Status carries): 0 READY,
    /// 1 NEEDS_RETRY, 2 SYNC_OFFLINE, 3 DEACTIVATED, 4 SYNC_OFF, 5 AWAIT_ACCOUNT_CODE, 6 NEW_PASSWORD,
    /// 7 SIGN_IN, 8 SIGN_OUT, 9 COMPLETED_SYNC. Events for RunFSM: 0 on, 1 off, 2 account created
    /// (await code), 3 account verified, 4 await new-password code, 5 signed in (the cloud's
    /// inventory replaces this device's; with none in the cloud this device's is sent), 6 signed in
    /// (this device's inventory replaces the cloud's), 7 sign-in failed, 8 sign out, EVENT_AUTO_SYNC.
    /// The cloud holds one record per sync of the account in iw-sync-data (accountId, serial): the
    /// whole inventory as JSON. LocalSerial is the serial this device last matched (-1: none yet).
    /// </summary>
    public static class SyncUtils
    {
        /// <summary>
        /// DetermineCurrentState returns these as bare literals, so renumbering here must be
        /// matched there.
        /// </summary>
        public const int STATUS_ON = 0, STATUS_ON_ERROR = 1, STATUS_ON_NEED_INTERNET = 2, STATUS_ON_NEED_PERMISSIONS = 3,
            STATUS_OFF = 4, STATUS_VERIFY_EMAIL = 5, STATUS_VERIFY_PASSWORD = 6, STATUS_SIGN_IN = 7,
            STATUS_SIGN_IN_FAILED = 8, STATUS_UPDATE_LAST_SYNC = 9;
        /// <summary>
        /// Shares the value 9 with STATUS_UPDATE_LAST_SYNC, but events and statuses are separate
        /// code sets.
        /// </summary>
        public const int EVENT_AUTO_SYNC = 9;
        const string SYNC_TABLE = "iw-sync-data";

        /// <summary>
        /// Password is neither saved by SaveState nor loaded by InitState, so it lives only in
        /// memory.
        /// </summary>
        public class SyncState
        {
            public bool SyncOn;
            public string Email { get; set; }
            public string Password { get; set; }
            public string Token { get; set; }
            public string AccessToken { get; set; }
            /// <summary>
            /// -1 marks that this device has not matched any cloud record; Sync then treats local
            /// data as changed.
            /// </summary>
            public int LocalSerial = -1;
            public bool AwaitingAccountCode;
            public bool AwaitingNewPasswordCode;
            public bool SignInFailed;
        }

        /// <summary>One row of the sync delta CSV. ExpiredDate "" means no expiry.</summary>
        public class ItemDeltaCsvRecord
        {
            public string Name { get; set; }
            public int GroupId { get; set; }
            public int CacheId { get; set; }
            public int Quantity { get; set; }
            public int DesiredQuantity { get; set; }
            public int UnitsId { get; set; }
            public string ExpiredDate { get; set; } = "";
            public string Notes { get; set; }
            public string Barcode { get; set; }
            public string Batches { get; set; }
        }

        /// <summary>
        /// InitState replaces this object wholesale, so code that kept a reference to the old one
        /// would see stale values.
        /// </summary>
        public static SyncState CurrentState = new SyncState();
        /// <summary>
        /// Set when a Sync fails, and cleared by a successful Sync, by InitState and by events 7
        /// and 8; while set, an online signed-in state reports 1 instead of 0.
        /// </summary>
        static bool needsRetry;
        /// <summary>
        /// A count of 1 with WaitAsync(0) in Sync makes an overlapping call return at once instead
        /// of queueing.
        /// </summary>
        static readonly SemaphoreSlim syncSemaphore = new SemaphoreSlim(1, 1);

        public static Task InitState()
        {
            needsRetry = false;
            CurrentState = new SyncState
            {
                SyncOn = Preferences.Get("sync-on", false),
                Email = Preferences.Get("sync-email", ""),
                Token = Preferences.Get("sync-token", ""),
                AccessToken = Preferences.Get("sync-access-token", ""),
                LocalSerial = Preferences.Get("sync-local-serial", -1),
                AwaitingAccountCode = Preferences.Get("sync-awaiting-account-code", false),
                AwaitingNewPasswordCode = Preferences.Get("sync-awaiting-password-code", false),
                SignInFailed = Preferences.Get("sync-sign-in-failed", false),
            };
            int state = DetermineCurrentState();
            SendStatus(state);
            // The last-sync time is only announced when sync is fully on and a sync has been
            // recorded at least once.
            if (state == STATUS_ON && Preferences.ContainsKey("sync-last"))
            {
                SendStatus(STATUS_UPDATE_LAST_SYNC);
            }
            // All work here is synchronous; the Task is only for callers that await it.
            return Task.CompletedTask;
        }

        public static int DetermineCurrentState()
        {
            // Checks run in priority order: for example, sync on with no token and SignInFailed
            // set gives 8 even when offline, because the internet check comes later.
            if (!CurrentState.SyncOn) return 4;
            if (CurrentState.AwaitingAccountCode) return 5;
            if (CurrentState.AwaitingNewPasswordCode) return 6;
            if (string.IsNullOrEmpty(CurrentState.Token)) return CurrentState.SignInFailed ? 8 : 7;
            if (Connectivity.NetworkAccess != NetworkAccess.Internet) return 2;
            return needsRetry ? 1 : 0;
        }

        public static async Task RunFSM(int syncEvent)
        {
            var s = CurrentState;
            // Event codes outside 0 to 8 change nothing here, so EVENT_AUTO_SYNC only saves,
            // broadcasts and syncs when sync is on.
            switch (syncEvent)
            {
                case 0: s.SyncOn = true; break;
                case 1: s.SyncOn = false; s.AwaitingAccountCode = false; s.AwaitingNewPasswordCode = false; break;
                case 2: s.AwaitingAccountCode = true; break;
                case 3: s.AwaitingAccountCode = false; break;
                case 4: s.AwaitingNewPasswordCode = true; break;
                case 5:
                case 6: s.AwaitingAccountCode = false; s.AwaitingNewPasswordCode = false; s.SignInFailed = false; break;
                case 7:
                case 8:
                    // Failed sign-in and sign-out clear the same credentials; only event 7 sets
                    // SignInFailed. LocalSerial returns to -1, so the next sign-in starts from the
                    // cloud's copy.
                    s.Token = null; s.AccessToken = null; s.Password = null; s.SignInFailed = syncEvent == 7; s.LocalSerial = -1;
                    needsRetry = false;
                    AWSUtils.SyncAccountId = "";
                    AWSUtils.ClearSyncCredentials();
                    break;
            }
            // Saved before Sync runs, since AWSUtils reads these preferences.
            SaveState();
            SendStatus(DetermineCurrentState());
            if (syncEvent == 5 || syncEvent == 6 || (syncEvent == EVENT_AUTO_SYNC && s.SyncOn))
            {
                // Event 6 overwrites the cloud; 5 and auto sync use the normal compare. Sync
                // checks the state itself, so this returns quickly when not signed in or awaiting
                // a code.
                await Sync(syncEvent == 6);
            }
        }

        /// <summary>The state as AWSUtils and the next start read it.</summary>
        static void SaveState()
        {
            var s = CurrentState;
            Preferences.Set("sync-on", s.SyncOn);
            // Null strings are stored as "", which InitState reads back as "".
            Preferences.Set("sync-email", s.Email ?? "");
            Preferences.Set("sync-token", s.Token ?? "");
            Preferences.Set("sync-access-token", s.AccessToken ?? "");
            Preferences.Set("sync-local-serial", s.LocalSerial);
            Preferences.Set("sync-awaiting-account-code", s.AwaitingAccountCode);
            Preferences.Set("sync-awaiting-password-code", s.AwaitingNewPasswordCode);
            Preferences.Set("sync-sign-in-failed", s.SignInFailed);
        }

        /// <summary>
        /// Runs one sync when sync is on and signed in, under the account's lock in iw-sync-locks.
        /// overwriteCloud sends this device's inventory whatever the cloud holds. Otherwise a newer
        /// cloud record replaces the local inventory, with this device's item changes since its last
        /// sync applied on top; local changes alone are sent as the next record.
        /// </summary>
        public static async Task Sync(bool overwriteCloud)
        {
            int state = DetermineCurrentState();
            // Any state above 1 stops here; since the semaphore is only taken when the state check
            // passes, this early return needs no Release.
            if (state > STATUS_ON_ERROR || !await syncSemaphore.WaitAsync(0))
            {
                SendStatus(state);
                return;
            }
            DynamoDBLockToken lockToken = null;
            var client = AWSUtils.SyncDynamoDbClient;
            try
            {
                string accountId = AccountId();
                // A null token means the account lock is held elsewhere; the throw makes this a
                // retryable error.
                lockToken = await AWSUtils.AcquireLockAsync(client, accountId, TimeSpan.FromSeconds(60));
                if (lockToken == null)
                {
                    throw new InvalidOperationException("Another device is syncing, please retry shortly (code 40)");
                }
                // Descending order with Limit 1 returns only the record with the highest serial.
                var latest = (await client.QueryAsync(new QueryRequest
                {
                    TableName = SYNC_TABLE,
                    KeyConditionExpression = "accountId = :a",
                    ExpressionAttributeValues = new Dictionary<string, AttributeValue> { [":a"] = new AttributeValue { S = accountId } },
                    ScanIndexForward = false,
                    Limit = 1
                })).Items?.FirstOrDefault();
                // With no cloud record the serial starts at 0, so the first send writes serial 1.
                int cloudSerial = latest == null ? 0 : int.Parse(latest["serial"].N);
                // Records written with a higher record version than this app knows are refused
                // rather than read.
                if (latest != null && int.Parse(latest["version"].N) > App.LATEST_SYNC_RECORD_VERSION)
                {
                    throw new InvalidOperationException("The account's data needs a newer version of the app (code 42)");
                }

                string basePath = DependencyService.Get<IFileHelper>().GetLocalDBFilePath("sync-base.json");
                string local = LocalInventoryJson();
                // Compares the serialized inventory text with the snapshot saved at the last sync;
                // it also counts as changed when never synced or when the snapshot is missing.
                bool localChanged = CurrentState.LocalSerial < 0 || !File.Exists(basePath) || File.ReadAllText(basePath) != local;
                // Example: LocalSerial 4, cloud 4, local edited: send serial 5. Cloud 5,
                // LocalSerial 4: no send, merge below. Cloud 4, LocalSerial 4, unchanged: neither;
                // only the snapshot and times are refreshed.
                bool send = latest == null || overwriteCloud || (cloudSerial == CurrentState.LocalSerial && localChanged);
                if (!send && cloudSerial != CurrentState.LocalSerial)
                {
                    var cloud = JsonConvert.DeserializeObject<Inventory>(latest["inventory"].S);
                    // This device's item changes since its last sync, found before the cloud's
                    // inventory replaces the local one.
                    var added = new List<ItemDeltaCsvRecord>();
                    var removed = new List<ItemDeltaCsvRecord>();
                    // Without a prior sync or base snapshot no delta is taken, so a fresh sign-in
                    // simply adopts the cloud's inventory.
                    if (CurrentState.LocalSerial >= 0 && localChanged && File.Exists(basePath))
                    {
                        var before = Records(JsonConvert.DeserializeObject<Inventory>(File.ReadAllText(basePath)));
                        var now = Records(JsonConvert.DeserializeObject<Inventory>(local));
                        // Example: a quantity edited from 2 to 3 gives the record with 3 in added
                        // and the record with 2 in removed, applied below as a delete and a
                        // create.
                        added = Except(now, before);
                        removed = Except(before, now);
                    }
                    StartPage.populateDBfromInventoryObject(cloud, false);
                    // Removals are looked up in the database after the cloud load, so only items
                    // that still match a removed record are deleted.
                    foreach (var r in removed)
                    {
                        var item = App.itemDAO.GetForDeltaCsvRecord(r);
                        if (item != null) App.itemDAO.Delete(item);
                    }
                    foreach (var r in added)
                    {
                        App.itemDAO.Create(r.Name, r.GroupId, r.CacheId, r.Quantity, r.DesiredQuantity, r.UnitsId, r.ExpiredDate, r.Notes, r.Barcode, r.Batches);
                    }
                    // The merged result is sent only when local changes were reapplied; otherwise
                    // the cloud copy is adopted as is.
                    send = added.Count + removed.Count > 0;
                    // Re-read after the merge so the sent record and the saved snapshot both match
                    // the database.
                    local = LocalInventoryJson();
                }
                if (send)
                {
                    await client.PutItemAsync(new PutItemRequest
                    {
                        TableName = SYNC_TABLE,
                        Item = new Dictionary<string, AttributeValue>
                        {
                            ["accountId"] = new AttributeValue { S = accountId },
                            ["serial"] = new AttributeValue { N = (++cloudSerial).ToString() },
                            ["version"] = new AttributeValue { N = App.LATEST_SYNC_RECORD_VERSION.ToString() },
                            ["deviceId"] = new AttributeValue { S = AWSUtils.DeviceId },
                            ["inventory"] = new AttributeValue { S = local },
                        }
                    });
                }
                // Written on every successful path, including when nothing was sent, so the next
                // comparison starts from what this device now holds.
                File.WriteAllText(basePath, local);
                // After a send this is the new serial; otherwise it is the cloud's latest.
                CurrentState.LocalSerial = cloudSerial;
                SaveState();
                needsRetry = false;
                Preferences.Set("sync-last", DateTime.Now);
                SendStatus(DetermineCurrentState());
                SendStatus(STATUS_UPDATE_LAST_SYNC);
            }
            catch (Exception ex)
            {
                Debug.WriteLine("SyncUtils.Sync error: " + ex.Message);
                needsRetry = true;
                // InvalidOperationException messages already carry their codes 40 or 42; any other
                // error gets code 43. needsRetry makes the broadcast state 1.
                SendStatus(DetermineCurrentState(), ex is InvalidOperationException ? ex.Message : ex.Message + " (code 43)");
            }
            finally
            {
                if (lockToken != null)
                {
                    // A failed lock release is ignored so that the semaphore below is still
                    // released.
                    try { await AWSUtils.ReleaseLockAsync(client, lockToken); } catch (Exception) { }
                }
                syncSemaphore.Release();
            }
        }

        /// <summary>Whether the signed-in account already holds an inventory in the cloud.</summary>
        public static async Task<bool> CloudDataExists()
        {
            // Saved first so AWSUtils works from the current sign-in when resolving the account
            // id.
            SaveState();
            var response = await AWSUtils.SyncDynamoDbClient.QueryAsync(new QueryRequest
            {
                TableName = SYNC_TABLE,
                KeyConditionExpression = "accountId = :a",
                ExpressionAttributeValues = new Dictionary<string, AttributeValue> { [":a"] = new AttributeValue { S = AccountId() } },
                Limit = 1
            }).ConfigureAwait(false);
            return response.Items != null && response.Items.Count > 0;
        }

        /// <summary>
        /// Deletes the account's records from the cloud (not from any device). "(code 41" means the
        /// sign-in is no longer valid, so the caller signs out.
        /// </summary>
        public static async Task<Tuple<bool, string>> DeleteAccount()
        {
            try
            {
                string accountId;
                // A failure to resolve the identity is reported as code 41 instead of the generic
                // deletion error.
                try { accountId = AccountId(); }
                catch (Amazon.Runtime.AmazonServiceException)
                {
                    return Tuple.Create(false, "Your sign-in has expired, please sign in again (code 41)");
                }
                var client = AWSUtils.SyncDynamoDbClient;
                var records = await client.QueryAsync(new QueryRequest
                {
                    TableName = SYNC_TABLE,
                    KeyConditionExpression = "accountId = :a",
                    ExpressionAttributeValues = new Dictionary<string, AttributeValue> { [":a"] = new AttributeValue { S = accountId } },
                    ProjectionExpression = "accountId, serial"
                }).ConfigureAwait(false);
                foreach (var key in records.Items ?? new List<Dictionary<string, AttributeValue>>())
                {
                    await client.DeleteItemAsync(SYNC_TABLE, key).ConfigureAwait(false);
                }
                return Tuple.Create(true, "");
            }
            catch (Exception ex)
            {
                // Every failure comes back as a tuple, so this method does not throw to its
                // caller.
                return Tuple.Create(false, "Account deletion error: " + ex.Message + " (code 44)");
            }
        }

        /// <summary>The account's id: the identity of the signed-in user (its token is the login).</summary>
        static string AccountId()
        {
            // Also stored in AWSUtils.SyncAccountId; events 7 and 8 clear it again.
            AWSUtils.SyncAccountId = AWSUtils.SyncCredentials.GetIdentityId();
            return AWSUtils.SyncAccountId;
        }

        static string LocalInventoryJson()
        {
            // The same serialization is used for the sent record and the base snapshot, so the
            // text comparison in Sync is like for like.
            return JsonConvert.SerializeObject(new Inventory
            {
                rootGroups = App.itemGroupDAO.RootGroups(true, true),
                caches = App.cacheDAO.Get(),
                customUnits = App.customUnitDAO.Get(),
                metric = Preferences.Get("metric", false)
            });
        }

        static List<ItemDeltaCsvRecord> Records(Inventory inventory)
        {
            var records = new List<ItemDeltaCsvRecord>();
            // Walks the group tree with an explicit stack; record order does not matter because
            // Except matches as a multiset.
            var groups = new Stack<ItemGroup>(inventory.rootGroups);
            while (groups.Count > 0)
            {
                var group = groups.Pop();
                foreach (var child in group.ChildGroups) groups.Push(child);
                foreach (var i in group.Items)
                {
                    records.Add(new ItemDeltaCsvRecord
                    {
                        Name = i.Name, GroupId = i.GroupId, CacheId = i.CacheId, Quantity = i.Quantity, DesiredQuantity = i.DesiredQuantity,
                        UnitsId = i.Units, ExpiredDate = i.ExpiredDate == ItemDetailModel.ZeroDateTime ? "" : i.ExpiredDate.ToString("s"),
                        Notes = i.Notes, Barcode = i.Barcode, Batches = i.Batches
                    });
                }
            }
            return records;
        }

        /// <summary>The records of a not matched one for one in b.</summary>
        static List<ItemDeltaCsvRecord> Except(List<ItemDeltaCsvRecord> a, List<ItemDeltaCsvRecord> b)
        {
            // Each record is compared by its JSON text; Remove consumes one match per record, so
            // duplicates count. Example: two equal records in a and one in b leave one in the
            // result.
            var left = b.Select(r => JsonConvert.SerializeObject(r)).ToList();
            return a.Where(r => !left.Remove(JsonConvert.SerializeObject(r))).ToList();
        }

        static void SendStatus(int status, string message = null)
        {
            // LastSync is DateTime.MinValue until a sync time has been stored.
            MessagingCenter.Send(new SyncStatusMessage { Status = status, Message = message, LastSync = Preferences.Get("sync-last", DateTime.MinValue) },
                SyncStatusMessage.SYNC_STATUS_MESSAGE);
        }
    }
}

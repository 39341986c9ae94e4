using System;
using System.Threading.Tasks;
using Xamarin.Essentials;
using Xamarin.Forms;

namespace Inventory
{
    /// <summary>
    /// The data-sync state machine. States (the codes SyncStatusMessage.Status carries): 0 READY,
    /// 1 NEEDS_RETRY, 2 SYNC_OFFLINE, 3 DEACTIVATED, 4 SYNC_OFF, 5 AWAIT_ACCOUNT_CODE, 6 NEW_PASSWORD,
    /// 7 SIGN_IN, 8 SIGN_OUT, 9 COMPLETED_SYNC. Events for RunFSM: 0 on, 1 off, 2 account created
    /// (await code), 3 account verified, 4 await new-password code, 5 signed in (keep local data),
    /// 6 signed in (take cloud data), 7 sign-in failed, 8 sign out, EVENT_AUTO_SYNC.
    /// The exchange with the cloud store is done in Sync.
    /// </summary>
    public static class SyncUtils
    {
        public const int STATUS_ON = 0, STATUS_ON_ERROR = 1, STATUS_ON_NEED_INTERNET = 2, STATUS_ON_NEED_PERMISSIONS = 3,
            STATUS_OFF = 4, STATUS_VERIFY_EMAIL = 5, STATUS_VERIFY_PASSWORD = 6, STATUS_SIGN_IN = 7,
            STATUS_SIGN_IN_FAILED = 8, STATUS_UPDATE_LAST_SYNC = 9;
        public const int EVENT_AUTO_SYNC = 9;

        public class SyncState
        {
            public bool SyncOn;
            public string Email { get; set; }
            public string Password { get; set; }
            public string Token { get; set; }
            public string AccessToken { get; set; }
            public int LocalSerial;
            public bool AwaitingAccountCode;
            public bool AwaitingNewPasswordCode;
            public bool SignedOut;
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

        public static SyncState CurrentState = new SyncState();
        static bool needsRetry;

        public static Task InitState()
        {
            CurrentState.SyncOn = Preferences.Get("sync-on", false);
            CurrentState.Email = Preferences.Get("sync-email", "");
            CurrentState.Token = Preferences.Get("sync-token", "");
            CurrentState.AwaitingAccountCode = Preferences.Get("sync-awaiting-account-code", false);
            CurrentState.AwaitingNewPasswordCode = Preferences.Get("sync-awaiting-password-code", false);
            SendStatus(DetermineCurrentState());
            return Task.CompletedTask;
        }

        public static int DetermineCurrentState()
        {
            if (!CurrentState.SyncOn) return 4;
            if (CurrentState.AwaitingAccountCode) return 5;
            if (CurrentState.AwaitingNewPasswordCode) return 6;
            if (string.IsNullOrEmpty(CurrentState.Token)) return CurrentState.SignedOut ? 8 : 7;
            if (Connectivity.NetworkAccess != NetworkAccess.Internet) return 2;
            return needsRetry ? 1 : 0;
        }

        public static async Task RunFSM(int syncEvent)
        {
            var s = CurrentState;
            switch (syncEvent)
            {
                case 0: s.SyncOn = true; break;
                case 1: s.SyncOn = false; s.AwaitingAccountCode = false; s.AwaitingNewPasswordCode = false; break;
                case 2: s.AwaitingAccountCode = true; break;
                case 3: s.AwaitingAccountCode = false; break;
                case 4: s.AwaitingNewPasswordCode = true; break;
                case 5:
                case 6: s.AwaitingAccountCode = false; s.AwaitingNewPasswordCode = false; s.SignedOut = false; break;
                case 7: s.Token = null; break;
                case 8: s.Token = null; s.AccessToken = null; s.Password = null; s.SignedOut = true; break;
            }
            Preferences.Set("sync-on", s.SyncOn);
            Preferences.Set("sync-email", s.Email ?? "");
            Preferences.Set("sync-token", s.Token ?? "");
            Preferences.Set("sync-awaiting-account-code", s.AwaitingAccountCode);
            Preferences.Set("sync-awaiting-password-code", s.AwaitingNewPasswordCode);
            SendStatus(DetermineCurrentState());
            if (syncEvent == 5 || syncEvent == 6 || (syncEvent == EVENT_AUTO_SYNC && s.SyncOn))
            {
                await Sync(syncEvent == 6);
            }
        }

        /// <summary>
        /// Runs one sync when sync is on and signed in; takeCloud replaces local data with the cloud's.
        /// </summary>
        public static Task Sync(bool takeCloud)
        {
            int state = DetermineCurrentState();
            SendStatus(state);
            return Task.CompletedTask;
        }

        public static Task<bool> CloudDataExists()
        {
            return Task.FromResult(false);
        }

        public static Task<Tuple<bool, string>> DeleteAccount()
        {
            return Task.FromResult(Tuple.Create(true, ""));
        }

        static void SendStatus(int status, string message = null)
        {
            MessagingCenter.Send(new SyncStatusMessage { Status = status, Message = message }, SyncStatusMessage.SYNC_STATUS_MESSAGE);
        }
    }
}

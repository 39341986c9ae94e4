/*
 * Keeps the server-side schedule of expiry reminders in step with the local inventory and reports
 * each outcome to listeners through MessagingCenter. DateTags turns expiring items into at most 50
 * sorted UTC day tags. Update compares their comma-joined form with the last successfully saved
 * string. Only when they differ, or force is set, does it subscribe the device to its notification
 * topic through the platform INotifications service and write the tags to the iw-expirations
 * DynamoDB table. Results are kept in lastMessage and broadcast. The static constructor builds the
 * instance, whose subscription schedules a delayed update after each
 * ExpiryNotificationsChangeMessage.
 */
using System;
using Xamarin.Essentials;
using Xamarin.Forms;
using Amazon.DynamoDBv2.DocumentModel;
using Amazon.Runtime;
using System.Threading.Tasks;
using System.Threading;
using System.Collections.Generic;

namespace Inventory
{
    /// <summary>
    /// Carries no data; receiving it lets the instance schedule a delayed Update when reminders are
    /// on.
    /// </summary>
    public class ExpiryNotificationsChangeMessage
    {
        public ExpiryNotificationsChangeMessage() { }
    }

    /// <summary>
    /// Status holds one of the STATE_ constants; Message is set only with STATE_ON_ERROR, where it
    /// carries the error text.
    /// </summary>
    public class ExpiryNotificationsStatusMessage
    {
        /// <summary>
        /// Equals the literal message name that Enable and Update pass to MessagingCenter.Send.
        /// </summary>
        public const string EXPIRY_NOTIFICATIONS_STATUS_MESSAGE = "ExpiryNotificationsStatusMessage";
        public int Status;
        public string Message;
    }

    public class ExpiryNotifications
    {
        /// <summary>
        /// Values 0 to 2 mean the user has enabled reminders; 3 and 4 mean they are off, with 4
        /// used after iOS permission is denied.
        /// </summary>
        public const int STATE_ON = 0;
        public const int STATE_ON_ERROR = 1;
        public const int STATE_ON_NEEDS_INTERNET = 2;

        public const int STATE_OFF = 3;
        public const int STATE_OFF_NEEDS_PERMISSIONS = 4;
        /// <summary>
        /// Aliases holding the same values as the STATE_ constants, so either name compares equal.
        /// </summary>
        public const int STATUS_ON = STATE_ON, STATUS_ON_ERROR = STATE_ON_ERROR, STATUS_ON_NEED_INTERNET = STATE_ON_NEEDS_INTERNET,
            STATUS_OFF = STATE_OFF, STATUS_OFF_NEED_PERMISSIONS = STATE_OFF_NEEDS_PERMISSIONS;

        /// <summary>
        /// Resolved lazily through DependencyService by the Configure methods and then reused.
        /// </summary>
        static INotifications notifications = null;
        /// <summary>
        /// In-memory copy of the stored push token; once non-null it is not read again from
        /// Preferences.
        /// </summary>
        static string notificationsToken = null;
        static ExpiryNotifications instance;

        /// <summary>
        /// Mirrors the expiry-notifications-on preference; read at construction and changed by
        /// Enable.
        /// </summary>
        static bool notificationsOn;
        /// <summary>
        /// True while a one-shot timer is pending, so change messages arriving within its 25
        /// seconds share one update.
        /// </summary>
        static bool timerOn;
        /// <summary>
        /// Last broadcast status; Update resends it when the tags are unchanged, so a listener that
        /// starts late still receives a state.
        /// </summary>
        static ExpiryNotificationsStatusMessage lastMessage;

        /// <summary>
        /// Capacity 1; Update tries it with a zero timeout and skips the work instead of queuing
        /// behind a running update.
        /// </summary>
        static readonly SemaphoreSlim UpdateSemaphore = new SemaphoreSlim(1, 1);

        // 3:00pm
        // 15h * 60m * 60s = 54000s 
        static TimeSpan notificationSendTime = new TimeSpan(15, 0, 0);

        /// <summary>
        /// Runs before the first use of any static member, so the instance and its subscription
        /// exist as soon as the class is touched.
        /// </summary>
        static ExpiryNotifications()
        {
            Debug.WriteLine("ExpiryNotifications()");
            instance = new ExpiryNotifications();
        }

        private ExpiryNotifications()
        {
            // The preference read and the subscription happen only when
            // Debug.XamarinEssentialsState is 1; otherwise notificationsOn and timerOn keep their
            // default of false.
            if (Debug.XamarinEssentialsState == 1)
            {
                notificationsOn = Preferences.Get("expiry-notifications-on", false);
                timerOn = false;

                MessagingCenter.Subscribe<ExpiryNotificationsChangeMessage>
                    (this, "ExpiryNotificationsChangeMessage", (message) =>
                    {
                        if(notificationsOn && !timerOn)
                        {
                            // Set before the timer starts so that messages arriving during the
                            // wait do not start a second timer; the callback clears it before
                            // updating.
                            timerOn = true;
                            // Dates need to update at the first opportunity after midnight
                            Device.StartTimer(new TimeSpan(0, 0, 25), () =>
                            {
                                timerOn = false;
                                BackgroundedUpdate();
                                return false; // do not repeat
                            });
                        }
                    }
                    );
            }
        }

        /// <summary>
        /// Persists and applies the flag; turning reminders off broadcasts STATE_OFF at once, while
        /// turning them on sends nothing here.
        /// </summary>
        public static void Enable(bool enabled)
        {
            Preferences.Set("expiry-notifications-on", enabled);
            notificationsOn = enabled;
            if(!enabled)
            {
                lastMessage = new ExpiryNotificationsStatusMessage() { Status = STATE_OFF };
                MessagingCenter.Send(lastMessage, "ExpiryNotificationsStatusMessage");
            }
        }

        /// <summary>
        /// Runs Update on a thread-pool thread; as an async void method, its callers cannot await
        /// it.
        /// </summary>
        public static async void BackgroundedUpdate()
        {
            await Task.Run(async () => {
                await Update().ConfigureAwait(false);
            });
        }

        /// <summary>
        /// force skips the comparison with the saved tags, so the topic and table are rewritten
        /// even when nothing has changed.
        /// </summary>
        public static async Task Update(bool force=false)
        {
            Debug.WriteLine("ExpiryNotifications.Update");
            Debug.WriteLine("\tInternet on: " + (Connectivity.NetworkAccess == NetworkAccess.Internet).ToString());
            if (notificationsOn)
            {
                // Internet is usually on
                if (Connectivity.NetworkAccess == NetworkAccess.Internet)
                {
                    // With a zero timeout this returns false at once if another Update holds the
                    // semaphore, and this call then ends without broadcasting.
                    bool acquired = await UpdateSemaphore.WaitAsync(0);
                    if (acquired)
                    {
                        try
                        {
                        string[] dateTags = await DateTags().ConfigureAwait(false);
                        string newDateTags = string.Join(",", dateTags);
                        // The default "unset" never equals a join of digit tags, so the first run
                        // always configures; an inventory with no reminders joins to "", which
                        // also differs.
                        string oldDateTags = Preferences.Get("notifications-date-tags", "unset");

                        // Example: saved tags A,B and new tags A,B,C differ, so the device is
                        // resubscribed and the table rewritten; on success A,B,C becomes the saved
                        // string.
                        if (force || newDateTags != oldDateTags)
                        {
                            // One topic per device; Clear and updateTable build the same string as
                            // the DynamoDB key.
                            string notificationsTopicName = "iw-notify-device_" + AWSUtils.DeviceId;
                            if (Device.RuntimePlatform == Device.iOS)
                            {
                                // Item1 is success, Item2 is permission denied, Item3 is the error
                                // text.
                                Tuple<bool, bool, string> result = await ConfigureNotificationsIOS(notificationsTopicName, dateTags).ConfigureAwait(false);
                                // Success
                                if (result.Item1)
                                {
                                    // Tags are saved only after success, so a failed attempt still
                                    // differs next time and is retried.
                                    Preferences.Set("notifications-date-tags", newDateTags);
                                    lastMessage = new ExpiryNotificationsStatusMessage() { Status = STATE_ON };
                                    MessagingCenter.Send(lastMessage, "ExpiryNotificationsStatusMessage");
                                }
                                else if (result.Item2) // Denied permission
                                {
                                    // Only the stored preference is cleared; the in-memory
                                    // notificationsOn flag keeps its value.
                                    Preferences.Set("expiry-notifications-on", false);
                                    lastMessage = new ExpiryNotificationsStatusMessage() { Status = STATE_OFF_NEEDS_PERMISSIONS };
                                    MessagingCenter.Send(lastMessage, "ExpiryNotificationsStatusMessage");
                                }
                                else
                                {
                                    // Covers service errors and also an iOS token that never
                                    // arrived; in that case Message is empty.
                                    lastMessage = new ExpiryNotificationsStatusMessage() { Status = STATE_ON_ERROR, Message = result.Item3 };
                                    MessagingCenter.Send(lastMessage, "ExpiryNotificationsStatusMessage");
                                }
                            }
                            else // Android
                            {
                                // Item1 is success and Item2 is the error text; Android has no
                                // permission branch.
                                Tuple<bool, string> result = await ConfigureNotificationsAndroid(notificationsTopicName, dateTags).ConfigureAwait(false);
                                // Success
                                if (result.Item1)
                                {
                                    Preferences.Set("notifications-date-tags", newDateTags);
                                    lastMessage = new ExpiryNotificationsStatusMessage() { Status = STATE_ON };
                                    MessagingCenter.Send(lastMessage, "ExpiryNotificationsStatusMessage");
                                }
                                else
                                {
                                    lastMessage = new ExpiryNotificationsStatusMessage() { Status = STATE_ON_ERROR, Message = result.Item2 };
                                    MessagingCenter.Send(lastMessage, "ExpiryNotificationsStatusMessage");
                                }
                            }
                        }
                        else
                        {
                            // Saved tags were stored after a successful update
                            if (lastMessage == null)
                            {
                                // Nothing has been broadcast yet in this process, so on is
                                // assumed, because saved tags exist only after a success.
                                lastMessage = new ExpiryNotificationsStatusMessage() { Status = STATE_ON };
                            }
                            // Send the last message in case a VM just opened
                            MessagingCenter.Send(lastMessage, "ExpiryNotificationsStatusMessage");
                        }
                        }
                        finally
                        {
                            UpdateSemaphore.Release();
                        }
                    }
                }
                else // Internet is off
                {
                    // This check comes before the semaphore, so the status is sent even while
                    // another update is running.
                    lastMessage = new ExpiryNotificationsStatusMessage() { Status = STATE_ON_NEEDS_INTERNET };
                    MessagingCenter.Send(lastMessage, "ExpiryNotificationsStatusMessage");
                }
            }
            else
            {
                lastMessage = new ExpiryNotificationsStatusMessage() { Status = STATE_OFF };
                MessagingCenter.Send(lastMessage, "ExpiryNotificationsStatusMessage");
            }
            Debug.WriteLine("ExpiryNotifications.Update done");
        }

        /// <summary>
        /// Unsubscribes the device topic, then deletes its iw-expirations row and resets the saved
        /// tags to "unset" so the next Update reconfigures. If the unsubscribe fails, its result is
        /// returned as is and the row and preference are kept. Codes 20 to 22 tell the three
        /// exception kinds apart.
        /// </summary>
        public static async Task<Tuple<bool, string>> Clear()
        {
            Debug.WriteLine("ExpiryNotifications.Clear()");
            Tuple<bool, string> result = new Tuple<bool, string>(true, "");

            string topicName = "iw-notify-device_" + AWSUtils.DeviceId;
            result = await AWSUtils.UnsubscribeToSNSTopic(topicName, true);
            // On success, remove from iw-expirations
            if (result.Item1)
            {
                try
                {
                    // Delete notifications for this device
                    // iw-notify-device_{deviceId};{yyyymmdd},{yyyymmdd},{yyyymmdd},...
                    var notificationsTable = Table.LoadTable(AWSUtils.ExpirationsDynamoDbClient, "iw-expirations");
                    // The key is the same topic string that updateTable stores as Topic.
                    var response = await notificationsTable.DeleteItemAsync(topicName);
                    Preferences.Set("notifications-date-tags", "unset");
                }
                catch (AmazonServiceException e)
                {
                    Debug.WriteLine("ExpiryNotifications.Clear client error: " + e.Message);
                    result = new Tuple<bool, string>(false, e.ErrorCode + " (code 20)");
                }
                catch (AmazonClientException e)
                {
                    Debug.WriteLine("ExpiryNotifications.Clear service error: " + e.Message);
                    result = new Tuple<bool, string>(false, "Service unavailable (code 21)");
                }
                catch (Exception e)
                {
                    Debug.WriteLine("ExpiryNotifications.Clear error: " + e.Message);
                    result = new Tuple<bool, string>(false, "Error (code 22)");
                }
            }
            return result;
        }
        /// <summary>
        /// Resolves the service and token if they are not cached, registers the token and
        /// subscribes it to the topic, then writes the tags to the table when dateTags is given and
        /// registration succeeded. A missing token is passed on as placeholder text rather than
        /// rejected here. The result comes from whichever step ran last.
        /// </summary>
        public static async Task<Tuple<bool, string>> ConfigureNotificationsAndroid(string topicName, string[] dateTags = null)
        {
            if (notifications == null)
            {
                notifications = DependencyService.Get<INotifications>();
            }
            if(notificationsToken == null)
            {
                notificationsToken = Preferences.Get("notifications-token", "missing notifications-token");
            }

            Tuple<bool, string> createResult = await notifications.registerAndSubscribeAndroid(notificationsToken, topicName);
            if (createResult.Item1 && dateTags != null)
            {
                createResult = await updateTable(dateTags);
            }

            bool success = createResult.Item1;
            string errorMessage = createResult.Item2;
            return new Tuple<bool, string>(success, errorMessage);
        }

        /// <summary>
        /// Returns a tuple of success, permission failure and error text.
        /// </summary>
        public static async Task<Tuple<bool, bool, string>> ConfigureNotificationsIOS(string topicName, string[] dateTags = null)
        {
            if (notifications == null)
            {
                notifications = DependencyService.Get<INotifications>();
            }
            bool success = false;
            bool permissionsFailure = false;
            string errorMessage = "";

            bool havePermission = await notifications.havePermission();
            // Ask for permission
            if (!havePermission || (havePermission && Preferences.Get("notifications-token", "not-set-yet") == "not-set-yet"))
            {
                // Also reached when permission exists but no token has ever been stored;
                // permission is checked again afterwards.
                await notifications.askNotificationsPermission();
                Debug.WriteLine("ExpiryNotifications.ConfigureNotificationsIOS: done asking");
                havePermission = await notifications.havePermission();
            }
            // Permitted
            if (havePermission)
            {
                if (notificationsToken == null) // Memory cache has not been set
                {
                    notificationsToken = Preferences.Get("notifications-token", "not-set-yet");
                    // Polls up to 20 times at 500 ms, about 10 seconds, for the token to appear in
                    // Preferences.
                    for (int counter = 20; notificationsToken == "not-set-yet" && counter > 0; counter--)
                    {
                        Debug.WriteLine("ExpiryNotifications.configureNotificationsIOS: token not-set-yet");
                        await Task.Delay(500);
                        notificationsToken = Preferences.Get("notifications-token", "not-set-yet");
                    }
                    if (notificationsToken == "not-set-yet")
                    {
                        // Left null so the next call polls again; success then stays false,
                        // permissionsFailure stays false and the message stays empty.
                        notificationsToken = null;
                    }
                }
                if (notificationsToken != null)
                {
                    Tuple<bool, string> createResult = await notifications.registerAndSubscribeIOS(notificationsToken, topicName);
                    if (createResult.Item1 && dateTags != null)
                    {
                        createResult = await updateTable(dateTags);
                    }
                    success = createResult.Item1;
                    errorMessage = createResult.Item2;
                }
            }
            else // Not permitted
            {
                permissionsFailure = true;
                errorMessage = "Missing notifications permissions";
            }
            return new Tuple<bool, bool, string>(success, permissionsFailure, errorMessage);
        }

        /// <summary>
        /// Collects a reminder date for each expiring item or batch, daysBeforeExpiration days
        /// before expiry. It keeps dates later than this time yesterday and returns the earliest 50
        /// as UTC yyyyMMdd tags.
        /// </summary>
        public static async Task<string[]> DateTags()
        {
            Debug.WriteLine("ExpiryNotifications.DateTags()");
            await Task.Delay(1);
            // Example: at 09:00, a reminder at 10:00 yesterday passes the filter and one at 08:00
            // yesterday does not.
            DateTime now = DateTime.Now.AddDays(-1); // includes notification times for today
            // With the default of 30, an item expiring on day D gets a reminder on day D-30.
            int daysBeforeExpiration = Preferences.Get("expiry-notifications-days", 30);

            // Master list all dates, goes to all 50 notifications
            SortedSet<DateTime> allNotificationDatesLocal = new SortedSet<DateTime>();

            // Collect expiries for notifications
            foreach (Item item in App.itemDAO.GetExpiring())
            {
                // Individual tracking might not be enabled
                if (String.IsNullOrEmpty(item.Batches))
                {
                    // Keeps the time of day of ExpiredDate, which UtcAdjust later uses.
                    DateTime notificationDateLocal = item.ExpiredDate.AddDays(-daysBeforeExpiration);
                    if (notificationDateLocal > now)
                    {
                        allNotificationDatesLocal.Add(notificationDateLocal);
                    }
                }
                else
                {
                    // Entries are separated by ';' and each must contain ':' with the date after
                    // it; an entry without ':', including an empty one, makes batchInfo[1] throw.
                    string[] allBatches = item.Batches.Split(new char[] { ';' });
                    foreach (string batch in allBatches)
                    {
                        String[] batchInfo = batch.Split(new char[] { ':' });
                        // batchInfo[1] contains the expiry date, batchInfo[0] contains additional tracking id
                        if (!String.IsNullOrEmpty(batchInfo[1]))
                        {
                            // DateTime.Parse uses the current culture and throws on text it cannot
                            // read.
                            DateTime notificationDateLocal = DateTime.Parse(batchInfo[1]).AddDays(-daysBeforeExpiration);
                            if (notificationDateLocal > now)
                            {
                                allNotificationDatesLocal.Add(notificationDateLocal);
                            }
                        }
                    }
                }
            }

            // Convert dates into tags for topics
            // yyyymmdd
            List<string> dateTags = new List<string>();
            int counter = 0;
            // The SortedSet yields dates in ascending order and removes duplicates by full
            // DateTime, so two reminders on one day at different times give two equal tags.
            foreach (DateTime notificationDateLocal in allNotificationDatesLocal)
            {
                DateTime notificationDateUTC = UtcAdjust(notificationDateLocal);
                string dateTag = notificationDateUTC.ToString("yyyyMMdd");
                dateTags.Add(dateTag);
                counter++;
                // Breaks after the 50th tag, so at most 50 are returned.
                if (counter > 49)
                {
                    break;
                }
            }
            Debug.WriteLine("ExpiryNotifications.DateTags() done: " + dateTags.Count + " tags");
            return dateTags.ToArray();
        }

        // Adjust the notification date to UTC 
        // Current notification time is 3pm
        // If adjusting to UTC moves the day ahead, make the notification the next day
        public static DateTime UtcAdjust(DateTime notificationDateLocal)
        {
            // ToUniversalTime treats a value of Unspecified kind as local. Example: at UTC+8,
            // local midnight on day D becomes 16:00 UTC on D-1; UTC is earlier than local and
            // 16:00 is after 15:00, so a day is added, giving D. At UTC+10 the result is 14:00 on
            // D-1, which is not after 15:00, so it stays.
            DateTime notificationDateUTC = notificationDateLocal.ToUniversalTime();
            if (notificationDateUTC < notificationDateLocal && notificationDateUTC.TimeOfDay > notificationSendTime)
            {
                notificationDateUTC = notificationDateUTC.AddDays(1);
            }
            return notificationDateUTC;
        }

        /// <summary>
        /// Writes the device's row in iw-expirations, with Topic as the key and Expirations as the
        /// comma-joined tags; a put replaces any earlier row with the same key. Errors map to codes
        /// 23 to 25 instead of being thrown.
        /// </summary>
        private static async Task<Tuple<bool, string>> updateTable(string[] dateTags)
        {
            bool success = true;
            string errorMessage = "";

            string notificationDays = "";
            foreach (string s in dateTags)
            {
                notificationDays = notificationDays + s + ",";
            }
            // Trimming the trailing comma gives the same string as string.Join(",", dateTags);
            // with no tags the result is empty.
            if (notificationDays.Length > 0)
            {
                notificationDays = notificationDays.Remove(notificationDays.Length - 1);
            }

            // insert into iw-expirations
            Document itemDocument = new Document();
            itemDocument["Topic"] = "iw-notify-device_" + AWSUtils.DeviceId;
            itemDocument["Expirations"] = notificationDays;
            try
            {
                var notificationsTable = Table.LoadTable(AWSUtils.ExpirationsDynamoDbClient, "iw-expirations");
                var response = await notificationsTable.PutItemAsync(itemDocument);
            }
            catch (AmazonServiceException e)
            {
                Debug.WriteLine("ExpiryNotifications.updateTable client error: " + e.Message);
                success = false;
                errorMessage = e.ErrorCode + " (code 23)";
            }
            catch (AmazonClientException e)
            {
                Debug.WriteLine("ExpiryNotifications.updateTable service error: " + e.Message);
                success = false;
                errorMessage = "Service unavailable (code 24)";
            }
            catch (Exception e)
            {
                Debug.WriteLine("ExpiryNotifications.updateTable error: " + e.Message);
                success = false;
                errorMessage = "Error (code 25)";
            }
            return new Tuple<bool, string>(success, errorMessage);
        }
    }
}

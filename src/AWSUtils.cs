/*
 * Wraps the AWS calls the app makes for push notifications and sync: SNS topic, platform endpoint
 * and subscription management, a lease lock kept in the "iw-sync-locks" DynamoDB table, and lazily
 * built Cognito credentials and DynamoDB clients. Each client and credential object is created on
 * first property access and cached in a static field, so all callers share one instance until
 * ClearSyncCredentials drops the sync ones. SNS topic and subscription ARNs are cached both in
 * in-memory dictionaries and in Xamarin.Essentials Preferences, so SubscribeToSNSTopic records
 * what UnsubscribeToSNSTopic later removes, even across restarts. AcquireLockAsync hands out a
 * DynamoDBLockToken that ReleaseLockAsync needs to remove the lock. A few small string, task and
 * file helpers sit alongside.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using System.Threading.Tasks;
using System.Xml.Linq;
using Xamarin.Essentials;
using Xamarin.Forms;
using Xamarin.Forms.Xaml;
using Amazon.CognitoIdentity;
using Amazon.DynamoDBv2;
using Amazon.DynamoDBv2.DataModel;
using Amazon.SimpleNotificationService;
using Newtonsoft.Json;

[assembly: XamlCompilation(XamlCompilationOptions.Compile)]
namespace Inventory
{
	public partial class App : Application
	{
		/// <summary>
		/// Resolves the platform's IFileHelper through the Xamarin.Forms DependencyService on every
		/// call and returns whatever its ReadFromFile gives for the path.
		/// </summary>
		public string readSentInventoryFile(string path) { return DependencyService.Get<IFileHelper>().ReadFromFile(path); }
	}

	public static class TaskExtensions
    {
		/// <summary>
		/// Lets a caller start a task without awaiting it; because the method is async void, an
		/// exception the task ends with is rethrown from here rather than handed back to the
		/// caller.
		/// </summary>
		public static async void Forget(this Task task)
        {
			await task;
        }
    }

	public static class Extensions
    {
		public static string ToTitleCase(this string s)
        {
			// Lowercasing first is needed because TextInfo.ToTitleCase leaves words that are all
			// capitals unchanged, so "HELLO WORLD" becomes "Hello World" only after ToLower; a
			// null string throws.
			return System.Globalization.CultureInfo.InvariantCulture.TextInfo.ToTitleCase(s.ToLower());
		}
	}

	static class Debug
	{
		public static DateTime last = DateTime.Now;
		public static int XamarinEssentialsState = 0;

		/// <summary>
		/// Probes Xamarin.Essentials once when the class is first used: state 1 means its platform
		/// implementation answered, state 2 means the reference assembly threw because no platform
		/// implementation is present.
		/// </summary>
		static Debug()
		{
			if (XamarinEssentialsState == 0)
			{
				try
				{
					// The value is discarded; reading the property only tests whether the call
					// throws.
					var i = MainThread.IsMainThread;
					XamarinEssentialsState = 1;
				}
				catch (NotImplementedInReferenceAssemblyException)
				{
					XamarinEssentialsState = 2;
				}
			}
		}

		public static void WriteLine(string s)
		{

		}
	}

	public class AWSUtils
	{
		/// <summary>
		/// Chooses which platform application ARN SubscribeToSNSTopic uses when it creates an
		/// endpoint.
		/// </summary>
		public enum Platform
		{
			Android,
			iOS
		};

		// ==================================================
		// Initialization constants
		// ==================================================
		public static Amazon.RegionEndpoint AWS_REGION = Amazon.RegionEndpoint.USWest2;

		public const string DATA_IDENTITY_POOL_ID = "YOUR_DATA_IDENTITY_POOL_ID";
		public const string SYNC_USER_POOL_ID = "YOUR_SYNC_USER_POOL_ID";
		public const string SYNC_USER_POOL_APP_CLIENT_ID = "YOUR_SYNC_USER_POOL_APP_CLIENT_ID";

		// For notifications
		private const string NOTIFICATIONS_IDENTITY_POOL_ID = "YOUR_NOTIFICATIONS_IDENTITY_POOL_ID";
		private const string AndroidPlatformApplicationArn = "YOUR_ANDROID_PLATFORM_APPLICATION_ARN";
        private const string iOSPlatformApplicationArn = "YOUR_IOS_PLATFORM_APPLICATION_ARN";
        private const string iOSSandboxPlatformApplicationArn = "YOUR_IOS_SANDBOX_PLATFORM_APPLICATION_ARN";
		// ==================================================
		// End of initialization constants
		// ==================================================


		// ==================================================
		// Notification methods
		// ==================================================

		private static Amazon.Runtime.AWSCredentials notificationsCredentials;
		private static Amazon.SimpleNotificationService.IAmazonSimpleNotificationService snsClient;

		/// <summary>
		/// Holds the platform endpoint for the life of the process; while it is non-empty,
		/// SubscribeToSNSTopic skips creating and checking the endpoint.
		/// </summary>
		static string endpointArn = string.Empty;

		/// <summary>
		/// Both maps start null and are built by SubscribeToSNSTopic; the unsubscribe path
		/// tolerates them being null and then falls back to Preferences.
		/// </summary>
		static Dictionary<string, string> topicToArnMap = null;
		static Dictionary<string, string> topicToSubArnMap = null;

		/// <summary>
		/// Credentials come from the notifications identity pool, so SNS calls use a different
		/// identity than the data and sync clients.
		/// </summary>
		private static Amazon.Runtime.AWSCredentials NotificationsCredentials
		{
			get
			{
				if (notificationsCredentials == null)
				{
					notificationsCredentials = new Amazon.CognitoIdentity.CognitoAWSCredentials(
						NOTIFICATIONS_IDENTITY_POOL_ID, AWS_REGION);
				}
				return notificationsCredentials;
			}
		}

		private static Amazon.SimpleNotificationService.IAmazonSimpleNotificationService SnsClient
		{
			get
			{
				if (snsClient == null)
				{
					snsClient = new Amazon.SimpleNotificationService.AmazonSimpleNotificationServiceClient(
						NotificationsCredentials, AWS_REGION);
				}
				return snsClient;
			}
		}

		/// <summary>
		/// Unsubscribes from and optionally deletes the specified topic.
		/// </summary>
		/// <param name="topicName"></param>
		/// <param name="deleteTopic"></param>
		public static async Task<Tuple<bool, string>> UnsubscribeToSNSTopic(string topicName, bool deleteTopic = false)
		{
			// The result pairs a success flag with an error text; on success the text stays empty,
			// and on failure it carries one of the codes 10 to 12.
			var success = true;
			var errorMessage = "";

			try
			{
				// The in-memory map is checked first; otherwise the subscription ARN stored in
				// preferences is used. The map entry and stored ARN are removed only after SNS
				// accepts the call.
				var inSubMap = topicToSubArnMap != null && topicToSubArnMap.ContainsKey(topicName);
				var subPrefsKey = $"sns-subscription-arn_{topicName}";
				// If neither the map nor Preferences knows the topic, no SNS call is made and
				// success is still reported.
				if (inSubMap || Preferences.ContainsKey(subPrefsKey))
				{
					var subscriptionArn = inSubMap ? topicToSubArnMap[topicName] : Preferences.Get(subPrefsKey, "");
					await SnsClient.UnsubscribeAsync(subscriptionArn);
					topicToSubArnMap?.Remove(topicName);
					// Clear the stored subscription ARN
					Preferences.Remove(subPrefsKey);
				}

				var inTopicMap = topicToArnMap != null && topicToArnMap.ContainsKey(topicName);
				var topicPrefsKey = "sns-topic-arn_" + topicName;
				// Topic deletion is attempted only after the unsubscribe step succeeded, since an
				// exception there jumps straight to the handlers and leaves both stored ARNs in
				// place.
				if (deleteTopic && (inTopicMap || Preferences.ContainsKey(topicPrefsKey)))
				{
					var snsTopicArn = inTopicMap ? topicToArnMap[topicName] : Preferences.Get(topicPrefsKey, "");
					await SnsClient.DeleteTopicAsync(snsTopicArn);
					topicToArnMap?.Remove(topicName);
					// Clear the stored SNS topic ARN
					Preferences.Remove(topicPrefsKey);
				}
			}
			catch (Amazon.Runtime.AmazonServiceException amzEx)
			{
				// These are the exceptions that occur when the methods
				// returned a non-success status code.
				Debug.WriteLine("AWSUtils.UnsubscribeToSNSTopic client error: " + amzEx.Message);
				success = false;
				// For service errors the SNS error code is returned to the caller, so the text
				// varies; the two other handlers return fixed texts.
				errorMessage = amzEx.ErrorCode + " (code 10)";
			}
			catch (Amazon.Runtime.AmazonClientException amzEx)
			{
				Debug.WriteLine("AWSUtils.UnsubscribeToSNSTopic service error: " + amzEx.Message);
				success = false;
				errorMessage = "Service unavailable (code 11)";
			}
			catch (Exception ex)
			{
				Debug.WriteLine("AWSUtils.UnsubscribeToSNSTopic error: " + ex.Message);
				success = false;
				errorMessage = "Unsubscribe error (code 12)";
			}
			return new Tuple<bool, string>(success, errorMessage);
		}

		/// <summary>
		/// Subscribes the device to the specified topic, creating the topic
		/// and platform endpoint if necessary.
		/// </summary>
		/// <param name="platform"></param>
		/// <param name="deviceToken"></param>
		/// <param name="topicName"></param>
		public static async Task<Tuple<bool, string>> SubscribeToSNSTopic(Platform platform, string deviceToken, string topicName)
		{
			Debug.WriteLine($"AWSUtils.SubscribeToSNSTopic(topicName={topicName}, deviceToken = {deviceToken})");

			// Works in three stages, each of which reuses a cached ARN where it can: topic, then
			// platform endpoint, then subscription; the subscription needs the ARNs produced by
			// the first two, so the order cannot change.
			var success = true;
			var errorMessage = "";

			try
			{
				// ==================================================
				// Identify or create Topic ARN
				// ==================================================
				var snsTopicArn = "";

				// A topic ARN found in the in-memory map is trusted without checking SNS; only one
				// read back from Preferences is verified.
				if (topicToArnMap == null)
				{
					topicToArnMap = new Dictionary<string, string>();
				}
				if (topicToArnMap.ContainsKey(topicName))
				{
					snsTopicArn = topicToArnMap[topicName];
				}
				else
				{
					var prefsKey = "sns-topic-arn_" + topicName;
					var createTopicAndSub = true;
					if (Preferences.ContainsKey(prefsKey))
					{
						snsTopicArn = Preferences.Get(prefsKey, "");
						// Verify that that this topic still exists.
						try
						{
							// If the stored topic no longer exists, SNS raises NotFoundException,
							// which is swallowed so createTopicAndSub stays true and the topic is
							// made again.
							await SnsClient.GetTopicAttributesAsync(snsTopicArn);
							createTopicAndSub = false;
						}
						catch (Amazon.SimpleNotificationService.Model.NotFoundException nfe)
						{
						}
					}
					if (createTopicAndSub)
					{
						Debug.WriteLine("\tcalling CreateTopicAsync");
						// Create the topic (Create Topic is idempotent)
						var createTopicResponse = await SnsClient.CreateTopicAsync(topicName);
						snsTopicArn = createTopicResponse.TopicArn;
						// The new ARN is written to Preferences so a later launch can find it
						// without calling CreateTopic.
						Preferences.Set(prefsKey, snsTopicArn);
					}
					topicToArnMap[topicName] = snsTopicArn;
				}
				Debug.WriteLine($"\tsnsTopicArn={snsTopicArn}");
				// ==================================================
				// End Topic ARN
				// ==================================================

				// ==================================================
				// Identify or create Platform Endpoint ARN
				// ==================================================
				var platformApplicationArn = string.Empty;
				// Any platform other than the two listed leaves the application ARN empty.
				switch (platform)
				{
					case Platform.Android:
						platformApplicationArn = AndroidPlatformApplicationArn;
						break;
					case Platform.iOS:
						platformApplicationArn = iOSPlatformApplicationArn;
						break;
				}

				// The endpoint stage runs at most once per process while it succeeds, because
				// endpointArn is static and keeps its value afterwards.
				var createEndpoint = string.IsNullOrEmpty(endpointArn);
				if (createEndpoint)
				{
					var inventoryUserData = "";
					if (Preferences.ContainsKey("CreatePlatformEndpoint.CustomUserData"))
                    {
						inventoryUserData = Preferences.Get("CreatePlatformEndpoint.CustomUserData", "");
					}
					else
					{
						// Builds a small JSON object, for example {"dateCreated":"2020-01-31
						// 14:05:09", "deviceId":"..."}, using local time; it is stored once and
						// reused on later runs so the endpoint's user data stays stable.
						inventoryUserData= $@"{{""dateCreated"":""{DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss")}"", ""deviceId"":""{DeviceId}""}}";
						Preferences.Set("CreatePlatformEndpoint.CustomUserData", inventoryUserData);
					}

					// CreateEndpointAsync also returns an existing endpoint's ARN when SNS reports
					// that the token is already registered.
					endpointArn = await CreateEndpointAsync(
						new Amazon.SimpleNotificationService.Model.CreatePlatformEndpointRequest()
						{
							Token = deviceToken,
							PlatformApplicationArn = platformApplicationArn,
							CustomUserData = inventoryUserData
						});
					Debug.WriteLine($"\tendpointArn={endpointArn}");
					Debug.WriteLine("AWSUtils.SubscribeToSNSTopic: Retrieving platform endpoint data");
					Debug.WriteLine("\tcalling GetEndpointAttributesAsync");
					// Retrieve the Platform Endpoint attributes
					var attribsResponse = await SnsClient.GetEndpointAttributesAsync(
						new Amazon.SimpleNotificationService.Model.GetEndpointAttributesRequest()
						{
							EndpointArn = endpointArn
						});

					// The endpoint's stored user data is preferred over the local copy, so
					// Preferences mirrors what SNS holds.
					if (attribsResponse.Attributes.ContainsKey("CustomUserData"))
					{
						var back4appUserData = attribsResponse.Attributes["CustomUserData"];
						// Save the endpoint's custom data if it's different.
						if (inventoryUserData != back4appUserData)
						{
							Preferences.Set("CreatePlatformEndpoint.CustomUserData", back4appUserData);
						}
					}

					// Check to be sure that the token and enabled status of the endpoint are up to date
					if (attribsResponse.Attributes["Token"] != deviceToken
							|| attribsResponse.Attributes["Enabled"] != "true")
					{
						// Reached when SNS holds a different token or a disabled endpoint; both
						// attributes are rewritten together. If either key were absent from the
						// response, the indexer would throw and the general handler would report
						// code 15.
						Debug.WriteLine($"AWSUtils.SubscribeToSNSTopic: Updating platform endpoint {endpointArn}");
						// endpoint is out of date, so it needs to be updated
						var attribs = new Dictionary<string, string>();
						attribs["Token"] = deviceToken;
						attribs["Enabled"] = "true";

						Debug.WriteLine("\tcalling SetEndpointAttributesAsync");
						await SnsClient.SetEndpointAttributesAsync(
							new Amazon.SimpleNotificationService.Model.SetEndpointAttributesRequest()
							{
								EndpointArn = endpointArn,
								Attributes = attribs

							});
					}
					else
					{
						Debug.WriteLine("AWSUtils.SubscribeToSNSTopic: Platform endpoint OK");
					}
				}
				// ==================================================
				// End Platform Endpoint ARN
				// ==================================================

				// ==================================================
				// Subscription
				// ==================================================
				string subscriptionArn = "";
				// Mirrors the topic stage: map first, then a Preferences value checked against
				// SNS, else a new subscription.
				if (topicToSubArnMap == null)
				{
					topicToSubArnMap = new Dictionary<string, string>();
				}
				if (topicToSubArnMap.ContainsKey(topicName))
				{
					subscriptionArn = topicToSubArnMap[topicName];
				}
				else
				{
					var prefsKey = $"sns-subscription-arn_{topicName}";
					var createSub = true;
					if (Preferences.ContainsKey(prefsKey))
					{
						subscriptionArn = Preferences.Get(prefsKey, "");
						try
						{
							// A NotFoundException here means the stored subscription is gone, so a
							// new one is created below.
							await SnsClient.GetSubscriptionAttributesAsync(subscriptionArn);
							createSub = false;
						}
						catch (Amazon.SimpleNotificationService.Model.NotFoundException nfe)
						{
						}
					}
					if (createSub)
					{
						Debug.WriteLine("\tcalling SubscribeAsync");
						// Subscribe the Platform Endpoint to the Topic
						var subscribeResponse = await SnsClient.SubscribeAsync(new Amazon.SimpleNotificationService.Model.SubscribeRequest()
						{
							TopicArn = snsTopicArn,
							Endpoint = endpointArn,
							Protocol = "application"
						});

						// The "application" protocol used above subscribes the mobile platform
						// endpoint itself to the topic.
						subscriptionArn = subscribeResponse.SubscriptionArn;
						Preferences.Set(prefsKey, subscriptionArn);
					}
					topicToSubArnMap[topicName] = subscriptionArn;
				}
				Debug.WriteLine($"\tsubscriptionArn={subscriptionArn}");
				// ==================================================
				// End Subscription
				// ==================================================

			}
			catch (Amazon.Runtime.AmazonServiceException amzEx)
			{
				// These are the exceptions that occur when the methods
				// returned a non-success status code.
				Debug.WriteLine("AWSUtils.SubscribeToSNSTopic client error: " + amzEx.Message);
				success = false;
				// Codes 13 to 15 tell subscribe failures apart from the unsubscribe codes 10 to
				// 12.
				errorMessage = amzEx.ErrorCode + " (code 13)";
			}
			catch (Amazon.Runtime.AmazonClientException amzEx)
			{
				Debug.WriteLine("AWSUtils.SubscribeToSNSTopic service error: " + amzEx.Message);
				success = false;
				errorMessage = "Service unavailable (code 14)";
			}
			catch (Exception ex)
			{
				Debug.WriteLine("AWSUtils.SubscribeToSNSTopic error: " + ex.Message);
				success = false;
				errorMessage = "Subscribe error (code 15)";
			}
			return new Tuple<bool, string>(success, errorMessage);
		}

		/// <summary>
		/// Returns the ARN of a new endpoint or, when SNS rejects the request because an endpoint
		/// with that token exists, the ARN of the existing one taken from the error text.
		/// </summary>
		private static async Task<string> CreateEndpointAsync(
					Amazon.SimpleNotificationService.Model.CreatePlatformEndpointRequest request)
		{
			Debug.WriteLine("\tcalling CreatePlatformEndpointAsync");

			string endpointArn = null;

			try
			{
				endpointArn = (await SnsClient.CreatePlatformEndpointAsync(request)).EndpointArn;
			}
			catch (Amazon.SimpleNotificationService.Model.InvalidParameterException e)
			{
				var message = e.Message;

				// Group 1 captures everything from "arn:aws:sns" up to the next space, so the
				// existing ARN is lifted out of the message; any other invalid-parameter error is
				// thrown again.
				var regex = new System.Text.RegularExpressions.Regex(
					".*Endpoint (arn:aws:sns[^ ]+) already exists with the same [Tt]oken.*");

				var match = regex.Match(message);

				if (match.Success)
				{
					endpointArn = match.Groups[1].Value;
				}
				else
				{
					// rethrow
					throw e;
				}
			}
			return endpointArn;
		}

		// ==================================================
		// End of notification methods
		// ==================================================


		private static string deviceId = "";
		/// <summary>
		/// A random GUID in the default hyphenated 36-character form, made once and kept under
		/// "aws-device-id", so it stays the same across launches.
		/// </summary>
		public static string DeviceId
		{
			get
			{
				if (string.IsNullOrEmpty(deviceId))
				{
					if (Preferences.ContainsKey("aws-device-id"))
					{
						deviceId = Preferences.Get("aws-device-id", "");
					}
					else
					{
						deviceId = Guid.NewGuid().ToString();
						Preferences.Set("aws-device-id", deviceId);
					}
				}
				return deviceId;
			}
		}

		/// <summary>
		/// A unique ID for the sync account, persisted in the preferences.
		/// </summary>
		private static string syncAccountId = "";
		public static string SyncAccountId
        {
			get {
				// Unlike DeviceId, nothing is generated here: with no stored value the getter
				// returns an empty string until a value is set.
				if (string.IsNullOrEmpty(syncAccountId))
				{
					if (Preferences.ContainsKey("aws-sync-account-id"))
					{
						syncAccountId = Preferences.Get("aws-sync-account-id", "");
					}
				}
				return syncAccountId;
			}
            set
            {
				// Writes to Preferences only when the value changes, so setting the same ID twice
				// costs one write.
				if (syncAccountId != value)
                {
					syncAccountId = value;
					Preferences.Set("aws-sync-account-id", value);
				}
            }
		}

		// ==================================================
		// Sync lock methods
		// ==================================================

		private class ColumnNames
		{
			/// <summary>
			/// Attribute names shared by the acquire and release operations on the lock table.
			/// </summary>
			public const string ResourceId = "resourceId";
			public const string LeaseExpiry = "leaseExpiry";
			public const string HolderId = "holderId";
		}

		/// <summary>
		/// Tries to take a lease on resourceId for the given duration with one conditional PutItem,
		/// and returns a token on success or null when a live lease exists.
		/// </summary>
		public static async Task<DynamoDBLockToken> AcquireLockAsync(
			IAmazonDynamoDB client, string resourceId, TimeSpan duration)
		{
			// One holder ID per process, made on first use in the compact 32-hex-digit "N" form,
			// so all locks from this process carry the same holder.
			if (holderId == null)
			{
				holderId = Guid.NewGuid().ToString("N");
			}

			var hashDataTable = Amazon.DynamoDBv2.DocumentModel.Table.LoadTable(client, "iw-sync-locks");
			var d = new Amazon.DynamoDBv2.DocumentModel.Document();
			d[ColumnNames.HolderId] = holderId;
			d[ColumnNames.ResourceId] = resourceId;
			// Expiry is stored as an ISO 8601 "O" string; with UTC values these strings are fixed
			// width, so comparing them as text orders them by time.
			var expiry = DateTimeOffset.UtcNow.Add(duration);
			d[ColumnNames.LeaseExpiry] = expiry.ToString("O");
			var condition = new Amazon.DynamoDBv2.DocumentModel.Expression();
			// The put succeeds when no record exists or its lease has expired; the holder is not
			// checked, so even this process gets null while its own lease is live. With a
			// 30-second duration, any caller within those 30 seconds gets null.
			condition.ExpressionStatement = $"attribute_not_exists({ColumnNames.ResourceId}) OR {ColumnNames.LeaseExpiry} < :NOW";
			condition.ExpressionAttributeValues[":NOW"] = DateTimeOffset.UtcNow.ToString("O");
			var conditionalOperation = new Amazon.DynamoDBv2.DocumentModel.PutItemOperationConfig();
			conditionalOperation.ConditionalExpression = condition;
			try
			{
				// On success the record, including the new expiry, replaces whatever expired
				// record was there.
				await hashDataTable.PutItemAsync(d, conditionalOperation);
				return new DynamoDBLockToken(holderId, resourceId, expiry);
			}
			catch (Amazon.DynamoDBv2.Model.ConditionalCheckFailedException)
			{
				// The conditional PutItem failed because some other process holds the lock (and 
				// that lease hasn't expired).
				return null;
			}
		}

		/// <summary>
		/// Deletes the lock record only if it still matches this token, and ends quietly when it
		/// does not.
		/// </summary>
		public static async Task ReleaseLockAsync(IAmazonDynamoDB client, DynamoDBLockToken token)
		{
			var hashDataTable = Amazon.DynamoDBv2.DocumentModel.Table.LoadTable(client, "iw-sync-locks");
			var d = new Amazon.DynamoDBv2.DocumentModel.Document();
			d[ColumnNames.HolderId] = token.HolderId;
			d[ColumnNames.ResourceId] = token.ResourceId;
			d[ColumnNames.LeaseExpiry] = token.LeaseExpiry.ToString("O");
			// The delete removes the record only while it still carries this token's holder and
			// expiry; a record taken over by another holder is left alone.
			var condition = new Amazon.DynamoDBv2.DocumentModel.Expression();
			condition.ExpressionStatement = $"{ColumnNames.HolderId} = :HOLDER AND {ColumnNames.LeaseExpiry} = :EXPIRY";
			condition.ExpressionAttributeValues[":HOLDER"] = token.HolderId;
			condition.ExpressionAttributeValues[":EXPIRY"] = token.LeaseExpiry.ToString("O");
			var conditionalOperation = new Amazon.DynamoDBv2.DocumentModel.DeleteItemOperationConfig();
			conditionalOperation.ConditionalExpression = condition;
			try
			{
				// A failed condition means the lease expired and was taken by another holder, or
				// already deleted.
				await hashDataTable.DeleteItemAsync(d, conditionalOperation);
			}
			catch (Amazon.DynamoDBv2.Model.ConditionalCheckFailedException)
			{
				// The lock is no longer held under this token.
			}
		}

		/// <summary>
		/// Stays null until the first AcquireLockAsync call.
		/// </summary>
		static string holderId = null;

		private static Amazon.CognitoIdentity.CognitoAWSCredentials expirationsCredentials;
		private static Amazon.DynamoDBv2.AmazonDynamoDBClient expirationsDynamoDbClient;

		/// <summary>
		/// Cognito credentials from the data identity pool with no login attached, unlike
		/// SyncCredentials, which adds the user pool ID token.
		/// </summary>
		public static Amazon.CognitoIdentity.CognitoAWSCredentials ExpirationsCredentials
		{
			get
			{
				if (expirationsCredentials == null)
				{
					expirationsCredentials = new Amazon.CognitoIdentity.CognitoAWSCredentials(
						DATA_IDENTITY_POOL_ID, AWS_REGION);
				}
				return expirationsCredentials;
			}
		}

		/// <summary>
		/// Not reset by ClearSyncCredentials, so this client lives for the rest of the process once
		/// built.
		/// </summary>
		public static Amazon.DynamoDBv2.AmazonDynamoDBClient ExpirationsDynamoDbClient
		{
			get
			{
				if (expirationsDynamoDbClient == null)
				{
					expirationsDynamoDbClient = new Amazon.DynamoDBv2.AmazonDynamoDBClient(
						ExpirationsCredentials, ServiceUrls.DynamoDBConfig(AWS_REGION));
					var dynamoDbContext = new Amazon.DynamoDBv2.DataModel.DynamoDBContext(expirationsDynamoDbClient);
				}
				return expirationsDynamoDbClient;
			}
		}

		private static Amazon.CognitoIdentityProvider.AmazonCognitoIdentityProviderClient identityClientProvider;

		public static Amazon.CognitoIdentityProvider.AmazonCognitoIdentityProviderClient IdentityClientProvider
		{
			get
			{
				if (identityClientProvider == null)
				{
					// Built with anonymous credentials, so its requests are not signed with AWS
					// credentials.
					identityClientProvider = new Amazon.CognitoIdentityProvider.AmazonCognitoIdentityProviderClient(
						new Amazon.Runtime.AnonymousAWSCredentials(), AWS_REGION);
				}
				return identityClientProvider;
			}
		}

		private static Amazon.Extensions.CognitoAuthentication.CognitoUserPool syncUserPool;
		/// <summary>
		/// Depends on IdentityClientProvider; both are cleared together by ClearSyncCredentials so
		/// the pool is rebuilt on a new client.
		/// </summary>
		public static Amazon.Extensions.CognitoAuthentication.CognitoUserPool SyncUserPool
		{
			get
			{
				if (syncUserPool == null)
				{
					syncUserPool = new Amazon.Extensions.CognitoAuthentication.CognitoUserPool(
						SYNC_USER_POOL_ID, SYNC_USER_POOL_APP_CLIENT_ID, IdentityClientProvider);
				}
				return syncUserPool;
			}
		}

		private static Amazon.CognitoIdentity.CognitoAWSCredentials syncCredentials;
		public static Amazon.CognitoIdentity.CognitoAWSCredentials SyncCredentials
		{
			get
			{
				if (syncCredentials == null)
				{
					// The ID token is read from Preferences only when the credentials are built; a
					// token saved later takes effect after ClearSyncCredentials. With no stored
					// token the login is added with an empty string.
					var idToken = Preferences.Get("sync-token", "");
					syncCredentials = new Amazon.CognitoIdentity.CognitoAWSCredentials(
						DATA_IDENTITY_POOL_ID, AWS_REGION);

					// The login key names the user pool provider as Cognito expects: the provider
					// host followed by the pool ID.
					var k = "cognito-idp.us-west-2.amazonaws.com/" + SYNC_USER_POOL_ID;
					syncCredentials.AddLogin(k, idToken);
				}
				return syncCredentials;
			}
		}

		private static Amazon.DynamoDBv2.AmazonDynamoDBClient syncDynamoDbClient;
		/// <summary>
		/// Uses SyncCredentials, so it acts as the signed-in sync user rather than the plain
		/// identity used by ExpirationsDynamoDbClient.
		/// </summary>
		public static Amazon.DynamoDBv2.AmazonDynamoDBClient SyncDynamoDbClient
		{
			get
			{
				if (syncDynamoDbClient == null)
				{
					syncDynamoDbClient = new Amazon.DynamoDBv2.AmazonDynamoDBClient(
						SyncCredentials, ServiceUrls.DynamoDBConfig(AWS_REGION));
					var dynamoDbContext = new Amazon.DynamoDBv2.DataModel.DynamoDBContext(syncDynamoDbClient);
				}
				return syncDynamoDbClient;
			}
		}

		/// <summary>
		/// Drops the cached sync pool, provider, credentials and client so the next property access
		/// rebuilds each of them and rereads the stored ID token; the notification and expirations
		/// objects are kept.
		/// </summary>
		public static void ClearSyncCredentials()
        {
			syncUserPool = null;
			identityClientProvider = null;
			syncCredentials = null;
			syncDynamoDbClient = null;
        }
	}

	/// <summary>
	/// Immutable record of a lease held by this process; ReleaseLockAsync matches its holder and
	/// expiry against the stored record.
	/// </summary>
	public class DynamoDBLockToken
	{
		readonly string _resourceId;
		readonly string _holderId;
		readonly DateTimeOffset _leaseExpiry;

		public DynamoDBLockToken(string holderId, string resourceId, DateTimeOffset leaseExpiry)
		{
			_resourceId = resourceId;
			_holderId = holderId;
			_leaseExpiry = leaseExpiry;
		}

		public string ResourceId
		{
			get
			{
				return _resourceId;
			}
		}

		public string HolderId
		{
			get { return _holderId; }
		}

		public DateTimeOffset LeaseExpiry
		{
			get { return _leaseExpiry; }
		}

        /// <summary>
        /// Returns a new token and leaves this one and the table record untouched, so release
        /// succeeds only if the record's expiry was changed to the same value.
        /// </summary>
        public DynamoDBLockToken WithNewExpiry(DateTimeOffset newExpiry)
        {
            return new DynamoDBLockToken(_holderId, _resourceId, newExpiry);
        }
    }

}

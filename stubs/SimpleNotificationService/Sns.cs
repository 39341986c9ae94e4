// Stand-in for Amazon Simple Notification Service (Amazon.SimpleNotificationService), written for
// this project: only the members the phone app calls. Plain local topics, platform endpoints and
// subscriptions, kept in sns.json in LocalSns.Folder. Nothing is pushed to a device.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text.Json;
using System.Threading.Tasks;
using Amazon.Runtime;
using Amazon.SimpleNotificationService.Model;

namespace Amazon.SimpleNotificationService
{
    /// <summary>The local service's store.</summary>
    public static class LocalSns
    {
        static readonly object sync = new object();
        static string folder;

        /// <summary>Folder of sns.json: as set, else $INVENTORY_CLOUD_DIR, else "cloud" in the app's data folder.</summary>
        public static string Folder
        {
            get => folder ?? (string.IsNullOrEmpty(Environment.GetEnvironmentVariable("INVENTORY_CLOUD_DIR"))
                ? Path.Combine(Xamarin.Essentials.FileSystem.AppDataDirectory, "cloud")
                : Environment.GetEnvironmentVariable("INVENTORY_CLOUD_DIR"));
            set => folder = value;
        }

        public class Store
        {
            /// <summary>Topic ARN → name.</summary>
            public Dictionary<string, string> Topics { get; set; } = new Dictionary<string, string>();
            /// <summary>Endpoint ARN → attributes (Token, Enabled, CustomUserData, PlatformApplicationArn).</summary>
            public Dictionary<string, Dictionary<string, string>> Endpoints { get; set; } = new Dictionary<string, Dictionary<string, string>>();
            /// <summary>Subscription ARN → attributes (TopicArn, Endpoint, Protocol).</summary>
            public Dictionary<string, Dictionary<string, string>> Subscriptions { get; set; } = new Dictionary<string, Dictionary<string, string>>();
        }

        /// <summary>Loads the store, applies the change and saves it, under a lock.</summary>
        public static T Change<T>(Func<Store, T> change)
        {
            lock (sync)
            {
                var path = Path.Combine(Folder, "sns.json");
                var store = File.Exists(path) ? JsonSerializer.Deserialize<Store>(File.ReadAllText(path)) : new Store();
                var result = change(store);
                Directory.CreateDirectory(Folder);
                File.WriteAllText(path, JsonSerializer.Serialize(store, new JsonSerializerOptions { WriteIndented = true }));
                return result;
            }
        }
    }

    public interface IAmazonSimpleNotificationService
    {
        Task<CreateTopicResponse> CreateTopicAsync(string name);
        Task<GetTopicAttributesResponse> GetTopicAttributesAsync(string topicArn);
        Task DeleteTopicAsync(string topicArn);
        Task<CreatePlatformEndpointResponse> CreatePlatformEndpointAsync(CreatePlatformEndpointRequest request);
        Task<GetEndpointAttributesResponse> GetEndpointAttributesAsync(GetEndpointAttributesRequest request);
        Task SetEndpointAttributesAsync(SetEndpointAttributesRequest request);
        Task<SubscribeResponse> SubscribeAsync(SubscribeRequest request);
        Task<GetSubscriptionAttributesResponse> GetSubscriptionAttributesAsync(string subscriptionArn);
        Task UnsubscribeAsync(string subscriptionArn);
    }

    public class AmazonSimpleNotificationServiceClient : IAmazonSimpleNotificationService
    {
        readonly string arnPrefix;

        public AmazonSimpleNotificationServiceClient(AWSCredentials credentials, RegionEndpoint region)
        {
            // The credentials are never used, and the account part of every ARN is a fixed string.
            // The SDK client instead signs each request with the credentials, and the service
            // issues the ARNs.
            arnPrefix = "arn:aws:sns:" + region.SystemName + ":000000000000:";
        }

        /// <summary>
        /// Every call runs on a thread-pool task against the local file through LocalSns.Change, so
        /// no request leaves the machine. The SDK client sends each call as an HTTP request to the
        /// region's SNS endpoint.
        /// </summary>
        static Task<T> Run<T>(Func<LocalSns.Store, T> change) => Task.Run(() => LocalSns.Change(change));

        // Creating an existing topic returns its ARN.
        public Task<CreateTopicResponse> CreateTopicAsync(string name) => Run(store =>
        {
            store.Topics[arnPrefix + name] = name;
            return new CreateTopicResponse { TopicArn = arnPrefix + name };
        });

        public Task<GetTopicAttributesResponse> GetTopicAttributesAsync(string topicArn) => Run(store =>
        {
            if (!store.Topics.ContainsKey(topicArn)) throw new NotFoundException("Topic does not exist");
            return new GetTopicAttributesResponse { Attributes = new Dictionary<string, string> { ["TopicArn"] = topicArn } };
        });

        // Deleting a topic that does not exist is no error; its subscriptions go with it.
        public Task DeleteTopicAsync(string topicArn) => Run(store =>
        {
            store.Topics.Remove(topicArn);
            foreach (var sub in store.Subscriptions.Where(s => s.Value["TopicArn"] == topicArn).Select(s => s.Key).ToList())
                store.Subscriptions.Remove(sub);
            return 0;
        });

        // A token has one endpoint: asked again with the same attributes it returns that endpoint,
        // with other attributes it refuses, naming the endpoint.
        public Task<CreatePlatformEndpointResponse> CreatePlatformEndpointAsync(CreatePlatformEndpointRequest request) => Run(store =>
        {
            var existing = store.Endpoints.FirstOrDefault(e => e.Value["Token"] == request.Token);
            if (existing.Key != null)
            {
                if (existing.Value["CustomUserData"] != (request.CustomUserData ?? "") || existing.Value["PlatformApplicationArn"] != (request.PlatformApplicationArn ?? ""))
                    throw new InvalidParameterException($"Invalid parameter: Token Reason: Endpoint {existing.Key} already exists with the same Token, but different attributes.");
                return new CreatePlatformEndpointResponse { EndpointArn = existing.Key };
            }
            // No platform application is looked up: any PlatformApplicationArn is stored as given,
            // and a missing one is stored as an empty string. SNS itself refuses an application
            // that does not exist.
            var arn = arnPrefix + "endpoint/" + Guid.NewGuid();
            store.Endpoints[arn] = new Dictionary<string, string>
            {
                ["Token"] = request.Token, ["Enabled"] = "true",
                ["CustomUserData"] = request.CustomUserData ?? "", ["PlatformApplicationArn"] = request.PlatformApplicationArn ?? "",
            };
            return new CreatePlatformEndpointResponse { EndpointArn = arn };
        });

        public Task<GetEndpointAttributesResponse> GetEndpointAttributesAsync(GetEndpointAttributesRequest request) => Run(store =>
        {
            if (request.EndpointArn == null || !store.Endpoints.TryGetValue(request.EndpointArn, out var attributes)) throw new NotFoundException("Endpoint does not exist");
            return new GetEndpointAttributesResponse { Attributes = new Dictionary<string, string>(attributes) };
        });

        public Task SetEndpointAttributesAsync(SetEndpointAttributesRequest request) => Run(store =>
        {
            if (request.EndpointArn == null || !store.Endpoints.TryGetValue(request.EndpointArn, out var attributes)) throw new NotFoundException("Endpoint does not exist");
            foreach (var pair in request.Attributes) attributes[pair.Key] = pair.Value;
            return 0;
        });

        // Subscribing the same endpoint to the same topic again returns the existing subscription.
        public Task<SubscribeResponse> SubscribeAsync(SubscribeRequest request) => Run(store =>
        {
            if (request.TopicArn == null || !store.Topics.ContainsKey(request.TopicArn)) throw new NotFoundException("Topic does not exist");
            var existing = store.Subscriptions.FirstOrDefault(s => s.Value["TopicArn"] == request.TopicArn && s.Value["Endpoint"] == request.Endpoint && s.Value["Protocol"] == request.Protocol);
            var arn = existing.Key ?? request.TopicArn + ":" + Guid.NewGuid();
            // Protocol and endpoint are stored without any check, so any value is accepted here,
            // unlike SNS, which validates the protocol.
            store.Subscriptions[arn] = new Dictionary<string, string> { ["TopicArn"] = request.TopicArn, ["Endpoint"] = request.Endpoint, ["Protocol"] = request.Protocol };
            return new SubscribeResponse { SubscriptionArn = arn };
        });

        public Task<GetSubscriptionAttributesResponse> GetSubscriptionAttributesAsync(string subscriptionArn) => Run(store =>
        {
            if (subscriptionArn == null || !store.Subscriptions.TryGetValue(subscriptionArn, out var attributes)) throw new NotFoundException("Subscription does not exist");
            return new GetSubscriptionAttributesResponse { Attributes = new Dictionary<string, string>(attributes) { ["SubscriptionArn"] = subscriptionArn } };
        });

        public Task UnsubscribeAsync(string subscriptionArn) => Run(store =>
        {
            if (subscriptionArn == null || !store.Subscriptions.Remove(subscriptionArn)) throw new NotFoundException("Subscription does not exist");
            return 0;
        });
    }
}

namespace Amazon.SimpleNotificationService.Model
{
    public class CreateTopicResponse { public string TopicArn { get; set; } }
    public class GetTopicAttributesResponse { public Dictionary<string, string> Attributes { get; set; } }
    public class CreatePlatformEndpointRequest { public string Token { get; set; } public string PlatformApplicationArn { get; set; } public string CustomUserData { get; set; } }
    public class CreatePlatformEndpointResponse { public string EndpointArn { get; set; } }
    public class GetEndpointAttributesRequest { public string EndpointArn { get; set; } }
    public class GetEndpointAttributesResponse { public Dictionary<string, string> Attributes { get; set; } }
    public class SetEndpointAttributesRequest { public string EndpointArn { get; set; } public Dictionary<string, string> Attributes { get; set; } }
    public class SubscribeRequest { public string TopicArn { get; set; } public string Endpoint { get; set; } public string Protocol { get; set; } }
    public class SubscribeResponse { public string SubscriptionArn { get; set; } }
    public class GetSubscriptionAttributesResponse { public Dictionary<string, string> Attributes { get; set; } }

    public class NotFoundException : AmazonServiceException
    {
        public NotFoundException(string message) : base(message) { ErrorCode = "NotFound"; }
    }

    public class InvalidParameterException : AmazonServiceException
    {
        public InvalidParameterException(string message) : base(message) { ErrorCode = "InvalidParameter"; }
    }
}

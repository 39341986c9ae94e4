using System;

namespace Inventory
{
    /// <summary>
    /// The addresses of the outside services the app calls. Each defaults to the real service; an
    /// environment variable points it elsewhere (the local stand-ins of stubs/start-services.sh).
    /// </summary>
    public static class ServiceUrls
    {
        /// <summary>News site: the feed is News + "/app-news.json", the page News + "/app-news/".</summary>
        public static string News => Get("INVENTORY_NEWS_URL", "https://www.app-news-site.example");
        /// <summary>UPC database XML-RPC endpoint.</summary>
        public static string Upc => Get("INVENTORY_UPC_URL", "https://www.upcdatabase.com/xmlrpc");
        /// <summary>Food database API: the parser is Food + "/api/food-database/v2/parser".</summary>
        public static string Food => Get("INVENTORY_FOOD_URL", "https://api.edamam.com");
        /// <summary>DynamoDB endpoint; null means the region's own.</summary>
        public static string DynamoDB => Get("INVENTORY_DYNAMODB_URL", null);

        /// <summary>
        /// The DynamoDB client configuration: the region, or the ServiceURL when one is set.
        /// </summary>
        public static Amazon.DynamoDBv2.AmazonDynamoDBConfig DynamoDBConfig(Amazon.RegionEndpoint region)
        {
            var config = new Amazon.DynamoDBv2.AmazonDynamoDBConfig { RegionEndpoint = region };
            if (DynamoDB != null)
            {
                config.ServiceURL = DynamoDB;
                config.AuthenticationRegion = region.SystemName;
            }
            return config;
        }

        static string Get(string name, string fallback)
        {
            string value = Environment.GetEnvironmentVariable(name);
            return string.IsNullOrEmpty(value) ? fallback : value.TrimEnd('/');
        }
    }
}

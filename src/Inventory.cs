/*
 * Defines the message types that go through Xamarin MessagingCenter when the inventory changes, is
 * imported or is exported. Also defines an Inventory aggregate holding the root item groups,
 * caches, custom units and a metric flag. CsvRecord describes one flat CSV row of an inventory,
 * naming its cache, category, subcategory and item as text.
 */
using System.Collections.Generic;
using Xamarin.Essentials;
using Xamarin.Forms;

using Amazon.Extensions.CognitoAuthentication;

using Newtonsoft.Json;

namespace Inventory
{
    //
    // Messages passed via Xamarin MessagingCenter
    //
    public class InventoryChangeMessage
    {
        /// <summary>
        /// The channel constant repeats the message name, and the DAOs pass that same string
        /// literal as the MessagingCenter key.
        /// </summary>
        public const string INVENTORY_CHANGE_MESSAGE = "InventoryChangeMessage", channel = INVENTORY_CHANGE_MESSAGE;
        /// <summary>
        /// ItemGroupDAO sets this true on every group change, while ItemDAO leaves it false for
        /// item changes.
        /// </summary>
        public bool IsItemGroupChange = false;
    }
    public class InventoryImportMessage
    {
        public string filepath;
    }
    public class InventoryImportedMessage { public const string INVENTORY_IMPORTED_MESSAGE = "InventoryImportedMessage", channel = INVENTORY_IMPORTED_MESSAGE; }
    public class InventoryExportedMessage { public const string channel = "InventoryExportedMessage"; }
    //
    // The Inventory structure, which comprises of all item groups, caches, and custom units
    //
    public class Inventory
    {
        public List<ItemGroup> rootGroups;
        public List<Cache> caches;
        public List<CustomUnit> customUnits;
        public bool metric;

        public class CsvRecord
        {
            public string Cache { get; set; }
            public string Category { get; set; }
            public string SubCategory { get; set; }
            public string Item { get; set; }
            public int OnHand { get; set; }
            public int Desired { get; set; }
            public string Units { get; set; }
            public string Expires { get; set; }
            public string Batches { get; set; }
            public string Notes { get; set; }
            public CsvRecord() { }
            /// <summary>
            /// Copies every column, field by field, into the new record.
            /// </summary>
            public CsvRecord(CsvRecord record)
            {
                this.Cache = record.Cache;
                this.Category = record.Category;
                this.SubCategory = record.SubCategory;
                this.Item = record.Item;
                this.OnHand = record.OnHand;
                this.Desired = record.Desired;
                this.Units = record.Units;
                this.Expires = record.Expires;
                this.Batches = record.Batches;
                this.Notes = record.Notes;
            }
        }

    }
}

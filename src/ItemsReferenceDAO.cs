/*
 * Gives read access to a reference catalogue of item names stored in SQLite and builds the static
 * unit lookup tables that other code reads. The constructor opens the database, creating the table
 * if needed, then calls buildMaps. buildMaps merges the custom units from App.customUnitDAO with
 * the fixed stock units into picker-index, id and name maps. A CustomUnitsChangeMessage rebuilds
 * the maps and then sends InventoryChangeMessage. Search groups matching names under category
 * labels.
 */
using System;
using Xamarin.Forms;
using SQLite;
using System.Collections.Generic;
using System.Linq;

namespace Inventory
{
    public class ItemsReferenceDAO
    {
        #region fields
        /// <summary>
        /// Stays null if opening failed, which the constructor only logs; the members that use it
        /// then throw NullReferenceException.
        /// </summary>
        private SQLiteConnection db;
        #endregion

        #region maps
        /// <summary>
        /// Maps a position in unitsList to its unit, with custom units first and then stock units.
        /// </summary>
        public static Dictionary<int, CustomUnit> pickerIndex_UnitMap;
        /// <summary>
        /// The reverse of pickerIndex_UnitMap, keyed by unit Id.
        /// </summary>
        public static Dictionary<int, int> unitId_pickerIndexMap;
        /// <summary>
        /// Display names in picker order.
        /// </summary>
        public static List<string> unitsList;

        // Stock lookups
        private static Dictionary<int, string> stockUnitIndexMap = new Dictionary<int, string> {
            { 0, "units" },
            { 1, "bags" },
            { 2, "bars" },
            { 3, "bottles" },
            { 4, "boxes" },
            { 5, "canisters" },
            { 6, "cans" },
            { 7, "coils" },
            { 8, "containers" },
            { 9, "docs" },
            { 10, "jars" },
            { 11, "kits" },
            { 12, "packages" },
            { 13, "packets" },
            { 14, "packs" },
            { 15, "pairs" },
            { 16, "rolls" },
            { 17, "sets" },
            { 18, "tubes" }
        };

        // Key: string, Value: Id (id not index)
        // Allows checking if stock unit already exists
        public static Dictionary<string, int> stockUnitStringMap = new Dictionary<string, int> {
            { "units", 0 },
            { "bags", 1 },
            { "bars", 2 },
            { "bottles", 3 },
            { "boxes", 4 },
            { "canisters", 5 },
            { "cans", 6 },
            { "coils", 7 },
            { "containers", 8 },
            { "docs", 9 },
            { "jars", 10 },
            { "kits", 11 },
            { "packages", 12 },
            { "packets", 13 },
            { "packs", 14 },
            { "pairs", 15 },
            { "rolls", 16 },
            { "sets", 17 },
            { "tubes", 18 }
        };
        /// <summary>
        /// Id-to-name and name-to-id maps for all units, rebuilt with the other maps; custom and
        /// stock units share one id and name space, and the stock entry, written later, wins on a
        /// clash.
        /// </summary>
        public static Dictionary<int, string> unitIndexMap;
        public static Dictionary<string, int> unitStringMap;
        #endregion

        #region category map
        /// <summary>
        /// Each label lists its main group first, then subgroups separated by commas; Search
        /// requires every stored CategoryId to be a key here, or the lookup throws
        /// KeyNotFoundException.
        /// </summary>
        private static Dictionary<int, string> categoryMap = new Dictionary<int, string> {
            { 1, "Food" },
            { 2, "Food, Staples" },
            { 3, "Food, Mixes" },
            { 4, "Food, Meals" },
            { 5, "Food, Canned" },
            { 6, "Food, Beverages" },
            { 7, "Food, Snacks" },
            { 8, "Food, Comfort" },
            { 9, "Food, Supplements" },
            { 20, "Water" },
            { 21, "Water, Storage" },
            { 22, "Water, Filtration and purification" },
            { 30, "Medical" },
            { 31, "Medical, Cleaning" },
            { 32, "Medical, Bandaging" },
            { 33, "Medical, Topical" },
            { 34, "Medical, Medicine" },
            { 35, "Medical, Trauma" },
            { 36, "Medical, Equipment" },
            { 40, "Hygiene" },
            { 41, "Hygiene, Feminine" },
            { 50, "Security" },
            { 51, "Security, Installations" },
            { 52, "Security, Fire" },
            { 53, "Security, Armor and protection" },
            { 54, "Security, Weapons" },
            { 55, "Security, Weapons, Melee" },
            { 56, "Security, Weapons, Handguns" },
            { 57, "Security, Weapons, Rifles" },
            { 58, "Security, Weapons, Shotguns" },
            { 59, "Security, Weapons, Misc" },
            { 60, "Security, Weapon accessories" },
            { 61, "Security, Ammo" },
            { 62, "Security, Misc" },
            { 70, "Shelter" },
            { 71, "Shelter, Clothing" },
            { 72, "Shelter, Clothing, Cold weather" },
            { 73, "Shelter, Clothing, Rain gear" },
            { 74, "Shelter, Clothing, Headwear" },
            { 75, "Shelter, Clothing, Gloves" },
            { 76, "Shelter, Clothing, Footwear" },
            { 77, "Shelter, Clothing, Underwear" },
            { 78, "Shelter, Clothing, Workwear" },
            { 79, "Shelter, Clothing, Hazardwear" },
            { 80, "Shelter, Clothing, Misc" },
            { 81, "Shelter, Tenting" },
            { 82, "Shelter, Sleeping" },
            { 83, "Shelter, Heating" },
            { 90, "Power and fuel" },
            { 91, "Power and fuel, Batteries" },
            { 100, "Tools" },
            { 101, "Tools, Blades" },
            { 110, "Gear" },
            { 111, "Gear, Bags" },
            { 112, "Gear, Fire" },
            { 113, "Gear, Illumination" },
            { 114, "Gear, Cord and rope" },
            { 115, "Gear, Cooking and eating" },
            { 120, "Communications" },
            { 121, "Communications, Radios" },
            { 122, "Communications, Electronics" },
            { 123, "Communications, Misc" },
            { 130, "Navigation" },
            { 131, "Navigation, Disaster plans" },
            { 132, "Navigation, Electronics" },
            { 140, "Automotive" },
            { 150, "Personal" },
            { 151, "Personal, Documents" },
            { 152, "Personal, Documents, Identification" },
            { 153, "Personal, Documents, Relationships" },
            { 154, "Personal, Documents, Housing" },
            { 155, "Personal, Documents, Vehicles" },
            { 156, "Personal, Documents, Financial" },
            { 157, "Personal, Documents, Estate planning" },
            { 158, "Personal, Documents, Medical" },
            { 159, "Personal, Documents, Contact numbers" },
            { 160, "Personal, Documents, Codes" },
            { 170, "Misc" },
            { 180, "Pets" },
            { 181, "Pets, Food" },
            { 182, "Pets, Medical" },
            { 183, "Pets, Misc" }
        };
        #endregion

        #region public
        /// <summary>
        /// testing uses an in-memory database, so nothing persists and the table starts empty.
        /// </summary>
        public ItemsReferenceDAO(bool testing = false)
        {
            // SQL database connection open
            // If the database doesn't exist, it is created
            string path = ":memory:";
            if (!testing)
            {
                path = DependencyService.Get<IFileHelper>().GetLocalDBFilePath("ItemsReference.db3");
            }
            try
            {
                db = new SQLiteConnection(path);
                // Creates the table only if it is missing and does not drop existing rows.
                db.CreateTable<ItemsReference>();
            }
            catch(Exception e)
            {
                Debug.WriteLine("Error opening DB: " + e.Message);
            }

            // Runs even if opening failed, because the maps come from App.customUnitDAO, which
            // must already be set, and not from this database.
            buildMaps();

            // Recreate maps when custom units change
            MessagingCenter.Subscribe<CustomUnitsChangeMessage>
                (this, "CustomUnitsChangeMessage", (message) =>
                {
                    Debug.WriteLine("ItemsReferenceDAO received CustomUnitsChangeMessage");
                    // Rebuilt from scratch, so deleted custom units disappear and picker indexes
                    // after them shift.
                    buildMaps();

                    MessagingCenter.Send(new InventoryChangeMessage(), "InventoryChangeMessage");
                }
                );
        }

        public ItemsReference Get(int id)
        {
            // Find looks a row up by primary key and returns null when none matches.
            return db.Find<ItemsReference>(id);
        }

        public int Count()
        {
            return db.ExecuteScalar<int>("select count(*) from ItemsReference");
        }

        public void Close()
        {
            db.Close();
        }

        public Dictionary<string, List<string>> Search(string query)
        {
            // Both sides are lowercased for a case-insensitive substring match, so an empty query
            // matches every name; the query runs only when enumerated below.
            TableQuery<ItemsReference> foundItems = db.Table<ItemsReference>()
                .Where(s => s.Name.ToLower().Contains(query.ToLower()));

            //Key: category, value: item
            Dictionary<string, List<string>> groupedItems = new Dictionary<string, List<string>>();

            foreach (ItemsReference itemR in foundItems)
            {
                // Group returned elements by categoryId
                String category = categoryMap[itemR.CategoryId]; // Category map
                if (!groupedItems.ContainsKey(category)) {
                    groupedItems[category] = new List<string>();
                }
                // Values take the form DefaultUnits#Name, for example "6#Rice" for a row whose
                // DefaultUnits is 6.
                groupedItems[category].Add(itemR.DefaultUnits + "#" + itemR.Name);
            }

            return groupedItems;
        }
        #endregion

        #region build maps
        // Called at construction and when contents of CustomUnits changes
        private static void buildMaps()
        {
            Debug.WriteLine("ItemsReferenceDAO.buildMaps()");
            // Example: with two custom units, they take picker indexes 0 and 1 and the 19 stock
            // units take 2 to 20, so unitsList holds 21 names.
            int pickerIndex = 0;

            // Custom units
            pickerIndex_UnitMap = new Dictionary<int, CustomUnit>();
            // New dictionaries replace the old ones rather than being cleared, so code that holds
            // a previous map keeps its old contents.
            unitId_pickerIndexMap = new Dictionary<int, int>();
            unitsList = new List<string>();
            unitStringMap = new Dictionary<string, int>();
            unitIndexMap = new Dictionary<int, string>();
            foreach (CustomUnit customUnit in App.customUnitDAO.Get())
            {
                pickerIndex_UnitMap[pickerIndex] = customUnit;
                unitId_pickerIndexMap[customUnit.Id] = pickerIndex;
                pickerIndex++;
                unitsList.Add(customUnit.Name);
                unitStringMap[customUnit.Name] = customUnit.Id;
                unitIndexMap[customUnit.Id] = customUnit.Name;
            }

            // Stock units
            foreach (int id in stockUnitIndexMap.Keys)
            {
                // Stock units are wrapped as CustomUnit so both kinds share one map type; their
                // order follows the enumeration of stockUnitIndexMap.
                CustomUnit customUnit = new CustomUnit() { Name = stockUnitIndexMap[id], Id = id };
                pickerIndex_UnitMap[pickerIndex] = customUnit;
                unitId_pickerIndexMap[customUnit.Id] = pickerIndex;
                pickerIndex++;
                unitsList.Add(customUnit.Name);
                unitStringMap[customUnit.Name] = customUnit.Id;
                unitIndexMap[customUnit.Id] = customUnit.Name;
            }
        }
        #endregion
    }
}

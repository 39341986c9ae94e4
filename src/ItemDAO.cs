/*
 * Keeps inventory items in a SQLite table, opened from a database file through the platform file
 * helper or in memory when testing. Creation assigns the next id above the current maximum. Writes
 * broadcast an InventoryChangeMessage, plus an ExpiryNotificationsChangeMessage when expiry data
 * may have changed. Save compares the item against its stored row to decide whether to update and
 * whether to refresh the barcode mapping held by App.barcodeDAO. Query helpers select items by
 * name, group, cache, delta CSV record, shortfall, expiry or text search, while the bulk cache
 * moves and unit replacements run as raw SQL without broadcasting.
 */
using System;
using System.Globalization;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using Xamarin.Forms;

using SQLite;

namespace Inventory
{
	public class ItemDAO
	{
        // ON_HAND/DESIRED are key values for use in the count method
        // ON_HAND(0)  : Get all item qty's                        (=> higher level caller adds up OnHand)
        // DESIRED(1)  : Get only items with DesiredQuanity > 0    (=> higher level caller adds up OnHand and DesiredQuantity)
        public const int ON_HAND = 0;
        public const int DESIRED = 1;
		//
		// The ItemDAO available locally are stored using a SQLite database
		// Set up the database on startup and drop into a table holding our items
		//
		SQLiteConnection db;

        public ItemDAO(bool testing = false)
        {
            // get the path to the database file
            var dbPath = ":memory:";
            if (!testing)
            {
                dbPath = DependencyService.Get<IFileHelper>()
                                .GetLocalDBFilePath("ItemSQLite.db3");
            }
            Debug.WriteLine("dbPath=" + dbPath);

            // create the SQLite connection
            try
            {
                db = new SQLiteConnection(dbPath);
                db.CreateTable<Item>();
            }
            catch (Exception e)
            {
                Debug.WriteLine("Error opening DB: " + e.Message);
            }
        }

        /// <summary>
        /// ON_HAND sums Quantity over items with a positive quantity. Any other value sums
        /// DesiredQuantity over items with a positive desired quantity. Items with quantities 3, 0
        /// and 2 give 5 for ON_HAND.
        /// </summary>
        public int Count(int count)
        {
            // count is value ON_HAND or DESIRED
            if (count == ON_HAND)
            {
                return db.ExecuteScalar<int>("select sum(Quantity) from Item where Quantity>0");
            }
            else
            {
                return db.ExecuteScalar<int>("select sum(DesiredQuantity) from Item where DesiredQuantity>0");
            }
        }

        public Item Create(string name, int groupId, int cacheId = 0)
		{
            // coalesce makes an empty table start at id 1, and with ids 1 to 4 stored the new item
            // gets 5.
            int id = db.ExecuteScalar<int>("select coalesce(max(Id), 0) from Item") + 1;
            var item = new Item(id, groupId);
            item.Name = name;
            item.CacheId = cacheId;
            db.Insert(item);
            // The message goes out after the insert, so listeners reading the table already see
            // the new row. The caller receives the row as read back by id.
            MessagingCenter.Send(new InventoryChangeMessage(), "InventoryChangeMessage");
            return db.Find<Item>(id);
		}

        /// <summary>
        /// An empty expiry string keeps the zero date. Otherwise the text is parsed with the
        /// invariant culture, so yyyy-MM-dd text reads the same under every device locale, and text
        /// that cannot be parsed throws FormatException.
        /// </summary>
        public Item Create(string name, int groupId, int cacheId, int quantity, int desiredQuantity, int unitsId, string expiredDateString, string notes, string barcode, string batches)
        {
            int id = db.ExecuteScalar<int>("select coalesce(max(Id), 0) from Item") + 1;
            var item = new Item(id,  groupId);
            item.Name = name;
            item.CacheId = cacheId;
            item.Quantity = quantity;
            item.DesiredQuantity = desiredQuantity;
            item.Units = unitsId;
            DateTime date = ItemDetailModel.ZeroDateTime;
            if (expiredDateString.Length > 0)
            {
                date = DateTime.Parse(expiredDateString, CultureInfo.InvariantCulture);
            }
            item.ExpiredDate = date;
            item.Notes = notes;
            item.Barcode = barcode;
            item.Batches = batches;

            db.Insert(item);
            MessagingCenter.Send(new InventoryChangeMessage(), "InventoryChangeMessage");
            return db.Find<Item>(id);
        }

        public void Duplicate(Item item)
        {
            // A set expiry is formatted as yyyy-MM-dd so the Create overload parses it back, and
            // the zero date is passed as an empty string. Only the calendar date of the expiry
            // carries over, and the copy gets a fresh id.
            Create(item.Name, item.GroupId, item.CacheId, item.Quantity, item.DesiredQuantity, item.Units, item.ExpiredDate == ItemDetailModel.ZeroDateTime ? "" : item.ExpiredDate.ToString("yyyy-MM-dd"), item.Notes, item.Barcode, item.Batches);
        }

        public bool Exists(int itemId)
		{
            // True only when exactly one row has this Id.
            return db.ExecuteScalar<int>("select count(*) from Item where Id=?", itemId) == 1;
        }

        // this method is called in the ItemDetailModel save method
		public void Save(Item item)
		{
            // These flags decide the follow-up work. saveExpiry asks for expiry notifications to
            // be rebuilt, and saveBarcode asks for the barcode's mapping to the item name to be
            // written.
            bool saveExpiry = false;
            bool saveBarcode = false;
            if (Exists(item.Id))
            {
                // The stored copy must be read before the update, because it is the only record of
                // the old expiry, batches, name and barcode.
                Item origItem = Get(item.Id);
                saveExpiry = origItem.ExpiredDate != item.ExpiredDate || origItem.Batches != item.Batches;
                // A name or barcode change re-links the barcode to the item's name.
                saveBarcode = origItem.Name != item.Name || origItem.Barcode != item.Barcode;

                // An item equal to its stored row is neither written nor broadcast.
                if (!origItem.ValueEquals(item))
                {
                    db.Update(item);
                    MessagingCenter.Send(new InventoryChangeMessage(), "InventoryChangeMessage");
                }
            }
            else
            {
                db.Insert(item);
                // A new item triggers expiry work only when it has a real expiry date, and barcode
                // linking whenever it has a name.
                saveExpiry = item.ExpiredDate != ItemDetailModel.ZeroDateTime;
                saveBarcode = !string.IsNullOrEmpty(item.Name);

                MessagingCenter.Send(new InventoryChangeMessage(), "InventoryChangeMessage");
            }
            if (saveExpiry)
            {
                MessagingCenter.Send(new ExpiryNotificationsChangeMessage(), "ExpiryNotificationsChangeMessage");
            }
            // An empty barcode is never written to the barcode store, whatever the flags say.
            if (saveBarcode && !string.IsNullOrEmpty(item.Barcode))
            {
                App.barcodeDAO.Update(item.Barcode, item.Name);
            }
        }

        public void MoveFromCache(int fromCacheId, int toCacheId)
        {
            // Reassigns every item of one cache to another in a single statement. No change
            // message is sent here.
            db.Execute("update Item set CacheId=? where CacheId=?", toCacheId, fromCacheId);
        }

        public void ReplaceUnit(int oldUnitId, int newUnitId)
        {
            // Swaps one units id for another on every item in a single statement, also without a
            // message.
            db.Execute("update Item set Units=? where Units=?", newUnitId, oldUnitId);
        }

        public List<Item> Get()
		{
            return db.Table<Item>().ToList();
		}

        public Item Get(int id)
        {
            return db.Find<Item>(id);
        }

        public Item GetForName(string name)
        {
            // Returns the first item with exactly this name across all groups and caches, or null.
            return db.Table<Item>().Where(i => i.Name == name).FirstOrDefault();
        }
        public Item GetForNameForCacheId(string name, int cacheId)
        {
            // Same name lookup, limited to one cache.
            return db.Table<Item>().Where(i => i.CacheId == cacheId).Where(i => i.Name == name).FirstOrDefault();
        }
        /// <summary>
        /// Looks for a stored item that matches every column of a delta CSV record, returning the
        /// first such item or null.
        /// </summary>
        public Item GetForDeltaCsvRecord(SyncUtils.ItemDeltaCsvRecord record)
        {
            DateTime expiry = ItemDetailModel.ZeroDateTime;
            // An empty expiry string stands for the zero date. Text that fails to parse leaves
            // expiry at DateTime.MinValue, as TryParse does on failure.
            if (record.ExpiredDate.Length > 0)
            {
                DateTime.TryParse(record.ExpiredDate, CultureInfo.InvariantCulture, DateTimeStyles.None, out expiry);
            }
            TableQuery<Item> queryBase = db.Table<Item>().Where(i => i.Name == record.Name)
                                                    .Where(i => i.GroupId == record.GroupId)
                                                    .Where(i => i.CacheId == record.CacheId)
                                                    .Where(i => i.Quantity == record.Quantity)
                                                    .Where(i => i.DesiredQuantity == record.DesiredQuantity)
                                                    .Where(i => i.Units == record.UnitsId)
                                                    .Where(i => i.ExpiredDate == expiry);
            // For the text columns, an empty or null value in the record matches either empty or
            // null in the table; otherwise the match must be exact.
            if (string.IsNullOrEmpty(record.Notes))
            {
                queryBase = queryBase.Where(i => string.IsNullOrEmpty(i.Notes));
            }
            else
            {
                queryBase = queryBase.Where(i => i.Notes == record.Notes);
            }
            if (string.IsNullOrEmpty(record.Barcode))
            {
                queryBase = queryBase.Where(i => string.IsNullOrEmpty(i.Barcode));
            }
            else
            {
                queryBase = queryBase.Where(i => i.Barcode == record.Barcode);
            }
            Item query = null;
            // Batches is the last filter, and FirstOrDefault runs the combined query, returning
            // null when no row matches every column.
            if (string.IsNullOrEmpty(record.Batches))
            {
                query = queryBase.Where(i => string.IsNullOrEmpty(i.Batches)).FirstOrDefault();
            }
            else
            {
                query = queryBase.Where(i => i.Batches == record.Batches).FirstOrDefault();
            }

            return query;
        }
        public List<Item> GetForItemGroup(int itemGroupId)
        {
            return db.Table<Item>().Where(i => i.GroupId == itemGroupId).ToList();
        }

        public List<int> GetItemGroupIdsForCacheId(int cacheId)
        {
            // Returns each group id once, in the order its first item appears, so items in groups
            // 4, 2 and 4 give 4, 2.
            List<Item> itemsForCache = db.Table<Item>().Where(i => i.CacheId == cacheId).ToList();
            List<int> itemGroupIdsForCache = new List<int>();
            foreach (Item i in itemsForCache)
            {
                if (!itemGroupIdsForCache.Contains(i.GroupId))
                {
                    itemGroupIdsForCache.Add(i.GroupId);
                }
            }
            return itemGroupIdsForCache;
        }
        //
        // These methods are used in building the Filtered item list for a cache, or for reporting
        //
        public List<Item> GetForCache(int cacheId, int groupId)
        {
            // Returns items of one group in one cache; items in that group's subgroups are not
            // included.
            return db.Table<Item>().Where(i => i.GroupId == groupId && i.CacheId == cacheId).ToList();
        }
        public List<Item> GetForCache(int cacheId)
        {
            return db.Table<Item>().Where(i => i.CacheId == cacheId).ToList();
        }
        public List<Item> GetStillNeeded()
        {
            // Returns items below their desired quantity. An item with quantity 1 and desired 3 is
            // listed; one with quantity 3 and desired 0 is not.
            return db.Table<Item>().Where(i => i.Quantity < i.DesiredQuantity).ToList();
        }
        public List<Item> GetExpiring()
        {
            // Returns every item whose expiry differs from the zero date, that is, every item with
            // an expiry set.
            return db.Table<Item>().Where(i => i.ExpiredDate != ItemDetailModel.ZeroDateTime).ToList();
        }

        public List<Item> Search(string query)
        {
            // The query is wrapped in % wildcards and matched against name and notes with SQL
            // LIKE, so a % or _ in the input also acts as a wildcard and ASCII letters match
            // regardless of case. An empty query matches every row whose name or notes is
            // non-null.
            return db.Query<Item>("select * from Item where name like ? or notes like ?", "%" + query + "%", "%" + query + "%");
        }

        public void Delete(Item item)
		{
            // Captured before the delete, so the expiry message is sent only when the removed item
            // had an expiry.
            bool doExpiries = item.ExpiredDate != ItemDetailModel.ZeroDateTime;
			db.Delete(item);
            MessagingCenter.Send(new InventoryChangeMessage(), "InventoryChangeMessage");
            if (doExpiries)
            {
                MessagingCenter.Send(new ExpiryNotificationsChangeMessage(), "ExpiryNotificationsChangeMessage");
            }
        }

        public void Delete(ItemModel item)
        {
            // For the view-model form, the expiry test uses its Expiry text, and the row is
            // deleted by Id alone.
            bool doExpiries = item.Expiry != "";
            db.Delete<Item>(item.Id);
            MessagingCenter.Send(new InventoryChangeMessage(), "InventoryChangeMessage");
            if (doExpiries)
            {
                MessagingCenter.Send(new ExpiryNotificationsChangeMessage(), "ExpiryNotificationsChangeMessage");
            }
        }

        public void DeleteForCache(int cacheId)
        {
            // Removes all items of the cache in one query and sends both messages unconditionally,
            // since any removed item may have had an expiry.
            db.Table<Item>().Delete(i => i.CacheId == cacheId);
            MessagingCenter.Send(new InventoryChangeMessage(), "InventoryChangeMessage");
            MessagingCenter.Send(new ExpiryNotificationsChangeMessage(), "ExpiryNotificationsChangeMessage");
        }
        public void Delete()
		{
			// Empties the table and sends both messages, as DeleteForCache does.
			db.DeleteAll<Item>();
            MessagingCenter.Send(new InventoryChangeMessage(), "InventoryChangeMessage");
            MessagingCenter.Send(new ExpiryNotificationsChangeMessage(), "ExpiryNotificationsChangeMessage");
        }
    }
}

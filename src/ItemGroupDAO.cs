/*
 * Stores item groups as a tree in a SQLite table, where each row points at its parent by ParentId
 * and 0 marks a root. From this it builds in-memory trees of groups, items and totals. Deep reads
 * call populateRAMHelper, which pulls items from App.itemDAO and sums totals upward. The cache
 * views either filter a full tree or assemble a partial tree bottom-up from a cache's items.
 * Deleting walks the subtree, removing items through App.itemDAO and sparing the three quick-tab
 * groups unless told otherwise, and each write broadcasts an InventoryChangeMessage with
 * IsItemGroupChange set.
 */
using System;
using System.Diagnostics;
using System.Collections.Generic;
using System.Linq;
using Xamarin.Forms;

using SQLite;

namespace Inventory
{
	public class ItemGroupDAO
	{
		//
		// The ItemGroupDAO available locally are stored using a SQLite database
		// Set up the database on startup and drop into tables handled by ORM scheme
		//
		SQLiteConnection db;
        /// <summary>
        /// Static, so it counts constructions across all instances; it is only written to the debug
        /// log.
        /// </summary>
        static int connectionCount = 0;

		public ItemGroupDAO(bool testing = false)
        {
            connectionCount++;
            Debug.WriteLine("ItemGroupDAO+ connectionCount=" + connectionCount);
            // get the path to the database file
            var dbPath = ":memory:";
            if (!testing)
            {
                dbPath = DependencyService.Get<IFileHelper>()
                                .GetLocalDBFilePath("ItemGroupSQLite.db3");
            }

            // create the SQLite connection
            try
            {
                db = new SQLiteConnection(dbPath);
                db.CreateTable<ItemGroup>();
            }
            catch (Exception e)
            {
                Debug.WriteLine("Error opening DB: " + e.Message);
            }
        }

        public ItemGroup Create(string name)
		{
            // The next id is one above the current maximum, so with groups 1 to 6 stored the new
            // group gets 7. This overload leaves ParentId at 0, which makes a root group.
            int id = db.ExecuteScalar<int>("select max(Id) from ItemGroup") + 1;
            var itemGroup = new ItemGroup(id);
            itemGroup.Name = name;
            db.Insert(itemGroup);
            MessagingCenter.Send(new InventoryChangeMessage{ IsItemGroupChange = true }, "InventoryChangeMessage");
            return db.Find<ItemGroup>(id);
		}

        public ItemGroup Create(string name, int parentId, int quickIndex, int order)
        {
            int id = db.ExecuteScalar<int>("select max(Id) from ItemGroup") + 1;
            var itemGroup = new ItemGroup(id);
            itemGroup.Name = name;
            itemGroup.ParentId = parentId;
            itemGroup.QuickIndex = quickIndex;
            itemGroup.Order = order;
             db.Insert(itemGroup);
            MessagingCenter.Send(new InventoryChangeMessage{ IsItemGroupChange = true }, "InventoryChangeMessage");
            return db.Find<ItemGroup>(id);
        }

        public int Count()
        {
            return db.ExecuteScalar<int>("select count(*) from ItemGroup");
        }

        public bool Exists(int itemGroupId)
		{
            // True only when exactly one row has this Id.
            return db.ExecuteScalar<int>("select count(*) from ItemGroup where Id=?", itemGroupId) == 1;
        }

		public void Save(ItemGroup itemGroup)
		{
			if (Exists(itemGroup.Id))
			{
				// Writes and broadcasts only when the stored row differs in some stored column.
				if (!Get(itemGroup.Id).ValueEquals(itemGroup))
				{
					db.Update(itemGroup);
					MessagingCenter.Send(new InventoryChangeMessage{IsItemGroupChange = true}, "InventoryChangeMessage");
				}
			}
			else
			{
				db.Insert(itemGroup);
                MessagingCenter.Send(new InventoryChangeMessage { IsItemGroupChange = true }, "InventoryChangeMessage");
            }
        }

        /// <summary>
        /// Returns root groups sorted by Order. With deep set, each root also gets its subtree and
        /// totals. includeItems false skips only the roots' own items, because populateRAMHelper
        /// always loads items for descendants.
        /// </summary>
        public List<ItemGroup> RootGroups(bool deep = false, bool includeItems = true)
		{
            List<ItemGroup> rootGroups = db.Table<ItemGroup>().Where(i => i.ParentId == 0).OrderBy(i=>i.Order).ToList();
            if (deep)
            {
                foreach (ItemGroup itemGroup in rootGroups)
                {
                    populateRAMHelper(itemGroup, includeItems);
                }
            }
        return rootGroups;
		}

		public List<ItemGroup> Children(int groupId)
		{
            // Returns direct children only, sorted by Order.
            return db.Table<ItemGroup>().Where(i => i.ParentId == groupId).OrderBy(i=>i.Order).ToList();
        }

        public List<ItemGroup> Get()
        {
            return db.Table<ItemGroup>().ToList();
        }

        // Computes the deep version of passed in ItemGroup
        // NOTE: this method is also used in creation of the deep version for syncing, so do not use a
        // static field or index to a list of ItemGroups!!!
        public ItemGroup Get(int id, bool deep = false)
        {
            // Each call reads a fresh object, so populating it never adds to lists filled by an
            // earlier call.
            ItemGroup itemGroup = db.Find<ItemGroup>(id);
            if (deep)
            {
                populateRAMHelper(itemGroup); //add totals
            }
            return itemGroup;
        }

        public ItemGroup GetForCacheId(int id, int cacheId)
        {
            // Builds the full deep tree first, then makes a filtered copy that holds only this
            // cache's items.
            ItemGroup fullGroup = Get(id, true);
            return GetForCacheIdHelper(fullGroup, cacheId, true);
        }

        /// <summary>
        /// Copies Id, Name, ParentId and Order but not QuickIndex. It recurses into children first,
        /// then adds this group's matching items, so the totals count only the cache's items.
        /// On-hand and desired totals come only from items with a desired quantity above 0.
        /// </summary>
        private ItemGroup GetForCacheIdHelper(ItemGroup fullGroup, int cacheId, bool primeGet)
        {
            ItemGroup group = new ItemGroup();
            group.Id = fullGroup.Id;
            group.Name = fullGroup.Name;
            group.ParentId = fullGroup.ParentId;
            group.Order = fullGroup.Order;

            foreach (ItemGroup childGroup in fullGroup.ChildGroups)
            {
                ItemGroup gc = GetForCacheIdHelper(childGroup, cacheId, false);
                if (gc != null)
                {
                    group.addChildGroup(gc);
                    group.totalItemCount += gc.totalItemCount;
                    group.totalOnHandCount += gc.totalOnHandCount;
                    group.totalDesiredItemCount += gc.totalDesiredItemCount;
                }
            }
            foreach (Item item in fullGroup.Items)
            {
                if (item.CacheId == cacheId)
                {
                    group.Items.Add(item);
                    group.totalItemCount++;
                    if (item.DesiredQuantity > 0)
                    {
                        group.totalOnHandCount += item.Quantity;
                        group.totalDesiredItemCount += item.DesiredQuantity;
                    }
                }
            }
            // Empty subgroups are pruned by returning null, but primeGet keeps the requested top
            // group even when nothing in it belongs to the cache.
            if (group.ChildGroups.Count == 0 && group.Items.Count == 0 && !primeGet)
            {
                group = null;
            }
            return group;
        }

        /// <summary>
        /// Builds the tree from the cache's items upward, so only groups on a path to one of its
        /// items are loaded. groupsReferences maps each loaded group id to its single in-memory
        /// instance.
        /// </summary>
        public List<ItemGroup> RootGroupsForCacheId(int cacheId)
        {
            List<ItemGroup> rootGroups = new List<ItemGroup>();
            Dictionary<int, ItemGroup> groupsReferences = new Dictionary<int, ItemGroup>();
            foreach (Item item in App.itemDAO.GetForCache(cacheId))
            {
                if (!groupsReferences.ContainsKey(item.GroupId))
                {
                    // For the first item of a group, the group is loaded and counts the item, then
                    // the code climbs the parent chain, attaching the group and adding its totals
                    // at each level.
                    ItemGroup group = Get(item.GroupId);
                    if (group != null)
                    {
                        group.Items.Add(item);
                        group.totalItemCount++;
                        if (item.DesiredQuantity > 0)
                        {
                            group.totalOnHandCount += item.Quantity;
                            group.totalDesiredItemCount += item.DesiredQuantity;
                        }
                        groupsReferences.Add(group.Id, group);
                        if (group.ParentId == 0)
                        {
                            rootGroups.Add(group);
                        }
                        // Example: an item in group 5, under group 2, under root 1, with none of
                        // them loaded. This loads 5, then 2 and 1, each ending with a total of one
                        // item, and adds 1 to the roots.
                        while (group.ParentId != 0)
                        {
                            // An unseen parent is loaded, attached and given the child's totals,
                            // then becomes the group to climb from.
                            if (!groupsReferences.ContainsKey(group.ParentId))
                            {
                                ItemGroup parentGroup = Get(group.ParentId);
                                parentGroup.addChildGroup(group);
                                parentGroup.totalItemCount += group.totalItemCount;
                                parentGroup.totalOnHandCount += group.totalOnHandCount;
                                parentGroup.totalDesiredItemCount += group.totalDesiredItemCount;
                                groupsReferences.Add(parentGroup.Id, parentGroup);
                                if (parentGroup.ParentId == 0)
                                {
                                    rootGroups.Add(parentGroup);
                                }
                                group = parentGroup;
                            }
                            else
                            {
                                // A parent already in the tree gets the new branch attached, and
                                // the branch's totals are added to it and to every ancestor up to
                                // the root. gp then ends at a root, which stops the outer loop.
                                ItemGroup gp = groupsReferences[group.ParentId];
                                gp.addChildGroup(group);
                                gp.totalItemCount += group.totalItemCount;
                                gp.totalOnHandCount += group.totalOnHandCount;
                                gp.totalDesiredItemCount += group.totalDesiredItemCount;
                                while (gp.ParentId != 0)
                                {
                                    gp = groupsReferences[gp.ParentId];
                                    gp.totalItemCount += group.totalItemCount;
                                    gp.totalOnHandCount += group.totalOnHandCount;
                                    gp.totalDesiredItemCount += group.totalDesiredItemCount;
                                }
                                group = gp;
                            }
                        }
                    }
                }
                else
                {
                    // The group is already in the tree, so the item is added to it and counted in
                    // each ancestor's totals, found through groupsReferences.
                    ItemGroup group = groupsReferences[item.GroupId];
                    group.Items.Add(item);
                    group.totalItemCount++;
                    if (item.DesiredQuantity > 0)
                    {
                        group.totalOnHandCount += item.Quantity;
                        group.totalDesiredItemCount += item.DesiredQuantity;
                    }
                    int parentId = group.ParentId;
                    while (parentId != 0)
                    {
                        ItemGroup parentGroup = groupsReferences[parentId];
                        parentGroup.totalItemCount++;
                        if (item.DesiredQuantity > 0)
                        {
                            parentGroup.totalOnHandCount += item.Quantity;
                            parentGroup.totalDesiredItemCount += item.DesiredQuantity;
                        }
                        parentId = parentGroup.ParentId;
                    }
                }
            }
            // Only the roots are sorted by Order; child groups stay in the order their first cache
            // item was met.
            rootGroups = rootGroups.OrderBy(o => o.Order).ToList();
            return rootGroups;
        }

        public ItemGroup GetQuick(int index, bool deep = false)
        {
            // Only quick indexes 1 to 3 exist, and any other index returns null. The query below
            // expects a group with the index to exist.
            if (index < 1 || index > 3)
            {
                return null;
            }
            // An import replaces every group while holding this DAO's lock
            // (StartPage.populateDBfromInventoryObject), so a refresh waits for the new groups.
            lock (this)
            {
                ItemGroup itemGroup = db.Table<ItemGroup>().Where(i => i.QuickIndex == index).First();
                if (deep)
                {
                    populateRAMHelper(itemGroup, true);
                }
                return itemGroup;
            }
        }

        public ItemGroup GetForNameForParentId(string name, int parentGroupId)
        {
            return db.Table<ItemGroup>().Where(i => i.ParentId == parentGroupId).Where(i => i.Name == name).FirstOrDefault();
        }

        public void Delete(ItemGroup itemGroup)
        {
            Delete(itemGroup.Id);
        }

        public void Delete(int itemGroupId, int cacheId = -1, bool overrideQuicktabProtection = false)
        {
            // Unless overridden, the three quick-tab group ids are gathered, which needs all three
            // to exist. Those groups are never deleted here, though their items and non-quick
            // subgroups still are.
            List<int> quickTabIds = new List<int>();
            if (!overrideQuicktabProtection)
            {
                quickTabIds.Add(GetQuick(1).Id);
                quickTabIds.Add(GetQuick(2).Id);
                quickTabIds.Add(GetQuick(3).Id);
            }
            deleteHelper(itemGroupId, quickTabIds, cacheId);
            MessagingCenter.Send(new InventoryChangeMessage{IsItemGroupChange = true}, "InventoryChangeMessage");
        }

        private void deleteHelper(int itemGroupId, List<int> quickTabIds, int cacheId)
        {
            foreach (Item item in App.itemDAO.GetForItemGroup(itemGroupId))
            {
                // A negative cacheId removes every item of the group; otherwise only items in that
                // cache are removed. Each goes through App.itemDAO.Delete, so its own messages go
                // out.
                if (cacheId < 0 || item.CacheId == cacheId)
                {
                    App.itemDAO.Delete(item);
                }
            }
            // Items and then child subtrees are cleared before this group's row is considered, so
            // the deletion runs bottom-up.
            foreach (ItemGroup itemGroup in Children(itemGroupId))
            {
                deleteHelper(itemGroup.Id, quickTabIds, cacheId);
            }
            if (Exists(itemGroupId) && cacheId < 0 && !quickTabIds.Contains(itemGroupId))  // don't delete itemgroup if deleting items for a cache
            {
                db.Delete<ItemGroup>(itemGroupId);
            }
        }

		public void Delete()
		{
			// Clears every group, quick-tab groups included, without touching items.
			db.DeleteAll<ItemGroup>();
			MessagingCenter.Send(new InventoryChangeMessage{IsItemGroupChange = true}, "InventoryChangeMessage");
		}

        //
        // This method will create the expanded object in RAM and should not be used where that
        // expanded object is required to be persitent, use for display purposes 
        //
        private void populateRAMHelper(ItemGroup itemGroup, bool includeItems = true)
        {
            // Adds to whatever lists the object already has, so it relies on objects fresh from
            // the table. totalItemCount counts every item, while on-hand and desired sums use only
            // items with a desired quantity above 0. For example, items with quantity 2 desired 5
            // and quantity 3 desired 0 give 2 items, 2 on hand and 5 desired.
            if (includeItems)
            {
                List<Item> items = App.itemDAO.GetForItemGroup(itemGroup.Id);
                foreach (Item item in items)
                {
                    itemGroup.Items.Add(item);
                    if (item.DesiredQuantity > 0)
                    {
                        itemGroup.totalOnHandCount += item.Quantity;
                        itemGroup.totalDesiredItemCount += item.DesiredQuantity;
                    }
                }
                itemGroup.totalItemCount = items.Count;
            }

            // Each child is populated recursively with its items included, and its totals are
            // added here once its own subtree has been summed.
            List<ItemGroup> childGroups = Children(itemGroup.Id);
            foreach (ItemGroup childGroup in childGroups)
            {
                itemGroup.ChildGroups.Add(childGroup);
                populateRAMHelper(childGroup);
                itemGroup.totalItemCount += childGroup.totalItemCount;
                itemGroup.totalOnHandCount += childGroup.totalOnHandCount;
                itemGroup.totalDesiredItemCount += childGroup.totalDesiredItemCount;
            }
        }
    }
}

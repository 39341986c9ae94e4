/*
 * Row type for the SQLite ItemGroup table. ParentId links a group to its parent, with 0 for a
 * root, QuickIndex marks quick-access groups, and Order sorts siblings. The ChildGroups and Items
 * lists and the total counters are not stored in the table and are filled in memory by
 * ItemGroupDAO when it builds a tree.
 */
using System;
using System.Collections.Generic;

using Xamarin.Forms;

using SQLite;

using Newtonsoft.Json;

namespace Inventory
{
	public class ItemGroup
	{

		[PrimaryKey]
		public int Id { get; set; }
		public string Name { get; set; }
		public int ParentId { get; set; }
        public int QuickIndex { get; set; }
        public int Order { get; set; }

        /// <summary>
        /// The totals are left out of JSON and rebuilt by each tree build. ChildGroups and Items
        /// are not stored in SQLite but are not excluded from JSON.
        /// </summary>
        [Newtonsoft.Json.JsonIgnore]
        public int totalItemCount = 0;
        [Newtonsoft.Json.JsonIgnore]
        public int totalOnHandCount = 0;
        [Newtonsoft.Json.JsonIgnore]
        public int totalDesiredItemCount = 0;

        [SQLite.Ignore]
        public List<ItemGroup> ChildGroups { get; } = new List<ItemGroup>();

        [SQLite.Ignore]
        public List<Item> Items { get; } = new List<Item>();
        
		public ItemGroup() { }
		public ItemGroup(int id)
		{
			Id = id;
		}

		public override string ToString()
		{
			return this.Name + "(id=" + this.Id + ", parentId=" + this.ParentId + ")";
		}

        /// <summary>
        /// Setting ParentId keeps the stored link consistent with the in-memory tree;
        /// insertChildGroup does the same at a given position.
        /// </summary>
        public void addChildGroup(ItemGroup childGroup)
        {
            childGroup.ParentId = this.Id;
            ChildGroups.Add(childGroup);
        }
        public void insertChildGroup(int index, ItemGroup childGroup)
        {
            childGroup.ParentId = this.Id;
            ChildGroups.Insert(index, childGroup);
        }

        /// <summary>
        /// Compares only stored columns, treating null and empty names as equal. Children, items
        /// and totals are ignored.
        /// </summary>
        internal bool ValueEquals(ItemGroup itemGroup2)
        {
            if (this.Id == (itemGroup2).Id &&
                (string.IsNullOrEmpty(Name) == true && string.IsNullOrEmpty(itemGroup2.Name) == true ||
                 string.IsNullOrEmpty(Name) == false && Name.Equals(itemGroup2.Name)) &&
                this.ParentId == (itemGroup2).ParentId &&
                this.QuickIndex == (itemGroup2).QuickIndex &&
                this.Order == itemGroup2.Order)
            {
                return true;
            }
            return false;
        }
    }
}

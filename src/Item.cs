/*
 * Row type for the SQLite Item table, keyed by Id. It links an item to a group, a cache and a
 * units id, and carries quantities, an expiry date, notes, a barcode and batches.
 */
using System;

using Xamarin.Forms;

using SQLite;

namespace Inventory
{
    //
    // The Item structure
    //
    public class Item
    {
        [PrimaryKey]
        public int Id { get; set; }
        public string Name { get; set; }
        public int GroupId { get; set; }
        public int CacheId { get; set; }
        public int Quantity { get; set; }
        public int DesiredQuantity { get; set; }
        public int Units { get; set; }
        public DateTime ExpiredDate { get; set; }
        public string Notes { get; set; }
        public string Barcode { get; set; }
        public string Batches { get; set; }

        public Item() { }

        /// <summary>
        /// Sets ExpiredDate to the zero date used as the no-expiry marker. The parameterless
        /// constructor, which the ORM uses when reading rows, leaves it at the DateTime default.
        /// </summary>
        public Item(int id, int groupId)
        {
            Id = id;
            GroupId = groupId;
            ExpiredDate = ItemDetailModel.ZeroDateTime;
        }

        /// <summary>
        /// Compares every stored column. Null and empty names count as equal, but Notes, Barcode
        /// and Batches use plain string equality, so null and empty differ there.
        /// </summary>
        public bool ValueEquals(Item item2)
        {
            if (Id == (item2).Id &&
                (string.IsNullOrEmpty(Name) == true && string.IsNullOrEmpty(item2.Name) == true ||
                 string.IsNullOrEmpty(Name) == false && Name.Equals(item2.Name)) &&
                GroupId == (item2).GroupId &&
                CacheId == (item2).CacheId &&
                Quantity == (item2).Quantity &&
                DesiredQuantity == (item2).DesiredQuantity &&
                Units == (item2).Units &&
                ExpiredDate == (item2).ExpiredDate &&
                Notes == (item2).Notes &&
                Barcode == (item2).Barcode &&
                Batches == (item2).Batches)
            {
                return true;
            }
            return false;
        }
    }
}

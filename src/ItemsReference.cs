/*
 * Row type for a SQLite table keyed by Id that holds a name, a category id, a default units value
 * and notes.
 */
using Xamarin.Forms;

using SQLite;

namespace Inventory
{
    public class ItemsReference
    {
        [PrimaryKey]
        public int Id { get; set; }
        public int CategoryId { get; set; }
        public string Name { get; set; }
        public int DefaultUnits { get; set; }
        public string Notes { get; set; }

        public ItemsReference() { }
    }
}

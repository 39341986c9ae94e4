/*
 * Persisted barcode record for the SQLite table that BarcodeDAO creates, keyed by an Id that
 * BarcodeDAO assigns.
 */
using SQLite;

namespace Inventory
{
    public class Barcode
    {
        [PrimaryKey]
        public int Id { get; set; }

        public string Code { set; get; }

        public string Name { set; get; }

        public string Language { set; get; }

        public Barcode()
        {
        }

        public Barcode(int id)
        {
            this.Id = id;
        }
    }
}

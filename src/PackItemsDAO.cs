/*
 * Reads pack contents from a local SQLite database. The constructor opens PackItems.db3, creating
 * the table if needed, and Get returns every PackItems row with the given PackId. PackItems is the
 * row type, keyed by Id.
 */
using System;
using Xamarin.Forms;
using SQLite;
using System.Collections.Generic;
using System.Linq;

namespace Inventory
{
    public class PackItemsDAO
    {
        #region fields
        private SQLiteConnection db;
        #endregion

        #region public
        public PackItemsDAO()
        {
            // SQL database connection open
            // If the database doesn't exist, it is created
            string path = DependencyService.Get<IFileHelper>().GetLocalDBFilePath("PackItems.db3");
            try
            {
                db = new SQLiteConnection(path);
                db.CreateTable<PackItems>();
            }
            catch (Exception e)
            {
                Debug.WriteLine("Error opening DB: " + e.Message);
            }
        }

        public List<PackItems> Get(int packId)
        {
            // An unknown packId yields an empty list.
            return db.Table<PackItems>().Where(i => i.PackId == packId).ToList();
        }

        public void Close()
        {
            db.Close();
        }
        #endregion
    }
    public class PackItems
    {
        #region properties
        [PrimaryKey]
        public Int32 Id { get; set; }
        public Int32 PackId { get; set; }
        public Int32 ItemId { get; set; }
        public Int32 Count { get; set; }
        public float PerAdult { get; set; }
        public float PerChild { get; set; }
        #endregion

        #region Constructors
        public PackItems()
        {
        }
        #endregion
    }
}

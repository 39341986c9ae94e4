/*
 * Stores barcodes in a SQLite table and looks them up by code. The constructor opens either an
 * in-memory database (testing) or a device file found through the dependency service, then ensures
 * the Barcode table exists. Every later method uses that single connection. Create and GetForCode
 * treat Code as the lookup key, while Id, the primary key, is assigned by the code itself.
 */
using System;
using System.Collections.Generic;
using SQLite;
using Xamarin.Forms;
using ZXing;

namespace Inventory
{
    public class BarcodeDAO
    {
        SQLiteConnection db = null;

        /// <summary>
        /// With testing set, ":memory:" is kept, so nothing persists beyond this connection and no
        /// IFileHelper is needed.
        /// </summary>
        public BarcodeDAO(Boolean testing = false)
        {
            String databasePath = ":memory:";
            if (!testing)
            {
                databasePath = DependencyService.Get<IFileHelper>().GetLocalDBFilePath("BarcodeSQLite.db3");
            }
            try
            {
                db = new SQLiteConnection(databasePath, SQLiteOpenFlags.ReadWrite |
                              SQLiteOpenFlags.Create |
                              SQLiteOpenFlags.FullMutex, true);
                db.CreateTable<Barcode>();
            }
            catch (Exception e)
            {
                Debug.WriteLine("Error opening DB: " + e.Message);
            }
        }

        public void Create(String code, String language, String name = null)
        {
            // When a row with this code already exists, that stored row is written back as read
            // and the method returns, so no second row for the same code is added and the given
            // language and name are not applied.
            Barcode barcode = GetForCode(code);
            if (barcode != null)
            {
                db.Update(barcode);
                return;
            }

            // Ids start at 0 for an empty table and otherwise go one past the largest, e.g.
            // existing Ids 0 and 3 give 4.
            int id = 0;
            if (db.ExecuteScalar<int>("select count(*) from Barcode") > 0)
            {
                id = db.ExecuteScalar<int>("select max(Id) from Barcode") + 1;
            }

            barcode = new Barcode(id)
            {
                Code = code,
                Language = language,
                Name = name,
            };
            db.Insert(barcode);
        }

        public List<Barcode> Get()
        {
            return db.Table<Barcode>().ToList();
        }

        public Barcode Get(int id)
        {
            return db.Find<Barcode>(id);
        }

        public Barcode GetForCode(String code)
        {
            // Returns the first match, or null when no row has this code.
            return db.Table<Barcode>().Where(i => i.Code == code).FirstOrDefault();
        }

        public String NameForCode(String code)
        {
            String name = null;
            Barcode barcode = GetForCode(code);
            if (barcode != null)
            {
                name = barcode.Name;
            }
            return name;
        }

        /// <summary>
        /// Does nothing when the code is unknown; only Name is changed.
        /// </summary>
        public void Update(String code, String name)
        {
            Barcode barcode = GetForCode(code);
            if (barcode != null)
            {
                barcode.Name = name;
                db.Update(barcode);
            }
        }

        public Boolean Exists(int barcodeId)
        {
            // Id is the primary key, so the count is 0 or 1.
            return (db.ExecuteScalar<int>("select count(*) from Barcode where Id=?", barcodeId) == 1);
        }

        /// <summary>
        /// Upsert by Id: the caller's Id is used as is, unlike Create, which allocates one.
        /// </summary>
        public void Save(Barcode barcode)
        {
            if (Exists(barcode.Id))
            {
                db.Update(barcode);
            }
            else
            {
                db.Insert(barcode);
            }
        }
        
        public void Delete(int barcodeId)
        {
            db.Delete<Barcode>(barcodeId);
        }
        
        public void Delete()
        {
            db.DeleteAll<Barcode>();
        }
        
    }
}

/*
 * Keeps storage locations in their own SQLite database and broadcasts a CachesChangeMessage
 * through MessagingCenter after each change it writes. The constructor opens the connection (in
 * memory when testing) and creates the table; every other method depends on it. Get also repairs
 * sort order by renumbering through Save, and Delete coordinates with App.itemDAO so items leave a
 * cache before its row is removed.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using SQLite;
using Xamarin.Forms;

namespace Inventory
{
    public class CacheDAO
    {
        SQLiteConnection db = null;

        public CacheDAO(Boolean testing = false)
        {
            String databasePath = ":memory:";
            if (!testing)
            {
                databasePath = DependencyService.Get<IFileHelper>().GetLocalDBFilePath("CacheSQLite.db3");
            }
            try
            {
                db = new SQLiteConnection(databasePath, SQLiteOpenFlags.ReadWrite |
                              SQLiteOpenFlags.Create |
                              SQLiteOpenFlags.FullMutex, true);
                db.CreateTable<Cache>();
            }
            catch (Exception e)
            {
                Debug.WriteLine("Error opening DB: " + e.Message);
            }
        }

        public int Count()
        {
            return db.ExecuteScalar<int>("select count(*) from Cache");
        }

        /// <summary>
        /// A negative order means append: one past the largest existing Order, e.g. orders 0, 1, 2
        /// give 3.
        /// </summary>
        public Cache Create(String name, int order = -1)
        {
            // The new Id is one past the current largest Id.
            int id = db.ExecuteScalar<int>("select max(Id) from Cache") + 1;
            if (order < 0)
            {
                order = db.Table<Cache>().Max(x => x.Order) + 1;
            }
            var cache = new Cache(id)
            {
                Name = name,
                Order = order,
            };
            db.Insert(cache);
            MessagingCenter.Send<CachesChangeMessage>(new CachesChangeMessage(), "CachesChangeMessage");

            // Returns the row read back from the database rather than the local object.
            return db.Find<Cache>(id);
        }

        public void Save(Cache cache, Boolean sendMessage = true)
        {
            if (Exists(cache.Id))
            {
                // An unchanged row is neither written nor announced, which keeps repeated saves
                // from triggering listeners.
                if (!Get(cache.Id).ValueEquals(cache))
                {
                    db.Update(cache);
                    if (sendMessage)
                    {
                        MessagingCenter.Send<CachesChangeMessage>(new CachesChangeMessage(),
                                                                  "CachesChangeMessage");
                    }
                }
            }
            else
            {
                db.Insert(cache);
                if (sendMessage)
                {
                    MessagingCenter.Send<CachesChangeMessage>(new CachesChangeMessage(), "CachesChangeMessage");
                }
            }
        }

        public Boolean Exists(int cacheId)
        {
            return (db.ExecuteScalar<int>("select count(*) from Cache where Id=?", cacheId) == 1);
        }

        public List<Cache> Get()
        {
            List<Cache> cachesList = db.Table<Cache>().OrderBy(i => i.Order).ToList();
            int n = cachesList.Count;
            // Rows are sorted ascending, so a last Order of 0 with more than one row means the
            // largest Order is 0, e.g. three rows all at 0 become 0, 1, 2.
            if (n > 1 && cachesList[(n - 1)].Order == 0)
            {
                int i = 0;
                foreach(Cache cache in cachesList)
                {
                    cache.Order = i;
                    // Each renumbered row differs from the stored one, so Save writes it and sends
                    // one change message per row.
                    Save(cache);
                    i += 1;
                }
            }
            return cachesList;
        }

        public Cache Get(int id)
        {
            return db.Find<Cache>(id);
        }

        public Cache GetForName(String name)
        {
            return db.Table<Cache>().Where(i => i.Name == name).FirstOrDefault();
        }

        /// <summary>
        /// Items are handled before the cache row is deleted: either removed with it or moved to
        /// cache Id 0.
        /// </summary>
        public void Delete(int cacheId, Boolean deleteItems = true)
        {
            if (deleteItems)
            {
                App.itemDAO.DeleteForCache(cacheId);
            } else
            {
                App.itemDAO.MoveFromCache(cacheId, 0);
            }
            db.Delete<Cache>(cacheId);
            MessagingCenter.Send<CachesChangeMessage>(new CachesChangeMessage(),
                                                      "CachesChangeMessage");
        }

        /// <summary>
        /// Only the Cache table is cleared here; items are not touched by this method.
        /// </summary>
        public void Delete()
        {
            db.DeleteAll<Cache>();
            MessagingCenter.Send<CachesChangeMessage>(new CachesChangeMessage(),
                                                      "CachesChangeMessage");
        }
        
    }
}

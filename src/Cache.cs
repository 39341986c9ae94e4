/*
 * Persisted storage location record with a display name and a sort position, compared field by
 * field by ValueEquals.
 */
using System;
using SQLite;

namespace Inventory
{
    public class Cache
    {
        [PrimaryKey]
        public int Id { set; get; }

        public String Name { set; get; }

        /// <summary>
        /// Sort key that CacheDAO.Get uses for ordering and renumbers when every row has 0.
        /// </summary>
        public int Order { set; get; }
        
        public Cache()
        {
        }

        public Cache(int id)
        {
            this.Id = id;
        }
        
        /// <summary>
        /// Null and empty names count as equal, e.g. Name null vs "" is a match, but "" vs "A" is
        /// not; Name comparison is ordinal and case-sensitive.
        /// </summary>
        internal bool ValueEquals(Cache cache2)
        {
            if (Id == cache2.Id)
            {
                if ((String.IsNullOrEmpty(Name) && String.IsNullOrEmpty(cache2.Name)) ||
                    (!String.IsNullOrEmpty(Name) && Name.Equals(cache2.Name)))
                {
                    return Order == cache2.Order;
                }
            }
            return false;
        }

    }
}

/*
 * Persisted record for a user-defined unit: an explicit integer primary key and a name.
 */
using System;
using SQLite;

namespace Inventory
{
    public class CustomUnit
    {
        [PrimaryKey]
        public int Id { get; set; }

        public String Name { get; set; }

        public CustomUnit()
        {
        }

        public CustomUnit(int id)
        {
            this.Id = id;
        }
    }
}

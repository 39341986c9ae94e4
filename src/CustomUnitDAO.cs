/*
 * Stores custom units in their own SQLite table, held either in a database file from the platform
 * file helper or, when testing, in an in-memory database. Create and both Delete methods broadcast
 * a CustomUnitsChangeMessage through MessagingCenter, and Save does the same unless told not to.
 * Reads send nothing.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;

using Xamarin.Forms;

using SQLite;

namespace Inventory
{
	public class CustomUnitDAO
	{
		//
		// The CustomUnitDAO available locally are stored using a SQLite database
		// Set up the database on startup and drop into tables handled by ORM scheme
		//
		SQLiteConnection db;

        /// <summary>
        /// With testing set, the connection uses an in-memory database, so nothing persists between
        /// instances. A failure to open the database or create the table is only written to the
        /// debug log.
        /// </summary>
        public CustomUnitDAO(bool testing = false)
        {
            // get the path to the database file
            var dbPath = ":memory:";
            if (!testing)
            {
                dbPath = DependencyService.Get<IFileHelper>()
                                .GetLocalDBFilePath("CustomUnitSQLite.db3");
            }

            // create the SQLite connection
            try
            {
                db = new SQLiteConnection(dbPath);
                db.CreateTable<CustomUnit>();
            }
            catch (Exception e)
            {
                Debug.WriteLine("Error opening DB: " + e.Message);
            }
        }

		public CustomUnit Create(string name)
		{
            // Ids start at 100 for an empty table. Otherwise the new id is one above the current
            // maximum, so with units 100 and 104 stored the new unit gets 105.
            int id = 100;
            if (db.ExecuteScalar<int>("select count(*) from CustomUnit") > 0)
            {
                id = db.ExecuteScalar<int>("select max(Id) from CustomUnit") + 1;
            }
            CustomUnit customUnit = new CustomUnit(id); 
            customUnit.Name = name;
			db.Insert(customUnit);
            MessagingCenter.Send(new CustomUnitsChangeMessage(), "CustomUnitsChangeMessage");
            // Returns the row as read back from the table after the insert, not the local object.
            return db.Find<CustomUnit>(id);
		}

		/// <summary>
		/// Updates when a row with the unit's Id exists and inserts otherwise. Passing sendMessage
		/// false suppresses the change broadcast in both cases.
		/// </summary>
		public void Save(CustomUnit unit, bool sendMessage = true)
		{
			if (Exists(unit.Id))
			{
				db.Update(unit);
                if (sendMessage) MessagingCenter.Send(new CustomUnitsChangeMessage(), "CustomUnitsChangeMessage");
            }
			else
			{
				db.Insert(unit);
                if (sendMessage) MessagingCenter.Send(new CustomUnitsChangeMessage(), "CustomUnitsChangeMessage");
            }
		}

		public bool Exists(int unitId)
		{
            // True only when exactly one row has this Id.
            return db.ExecuteScalar<int>("select count(*) from CustomUnit where Id=?", unitId) == 1;
        }

        public List<CustomUnit> Get()
        {
            return db.Table<CustomUnit>().ToList();
        }

        public CustomUnit Get(int id)
        {
            return db.Find<CustomUnit>(id);
        }

        public CustomUnit GetForName(string name)
        {
            // Returns the first unit whose name matches exactly, or null when none does.
            return db.Table<CustomUnit>().Where(i => i.Name == name).FirstOrDefault();
        }

        public void Delete(int  unitId)
        {
            db.Delete<CustomUnit>(unitId);
            MessagingCenter.Send(new CustomUnitsChangeMessage(), "CustomUnitsChangeMessage");
        }

        public void Delete()
		{
			db.DeleteAll<CustomUnit>();
            MessagingCenter.Send(new CustomUnitsChangeMessage(), "CustomUnitsChangeMessage");
        }
	}
}

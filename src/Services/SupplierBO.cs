/*
 * Reads and stages suppliers through its own Database1Entities context. add only queues a
 * supplier, and save on the same instance then writes it.
 */
using System.Collections.Generic;
using System.Linq;
using System.Web;

namespace Inventory.Services
{
    public class SupplierBO
    {
        private Inventory.Models.Database1Entities db = new Inventory.Models.Database1Entities();

        public List<Models.Supplier> allSuppliers()
        {
            return db.Suppliers.ToList();
        }

        public void add(Models.Supplier supplier)
        {
            db.Suppliers.Add(supplier);
        }

        public Models.Supplier find(int id)
        {
            Models.Supplier supplier = db.Suppliers.Find(id);

            return supplier;
        }

        /// <summary>
        /// Does the same lookup as find, through db.Suppliers.Find on this instance's context.
        /// </summary>
        public Models.Supplier findSupplier(int id)
        {
            return db.Suppliers.Find(id);
        }

        public void save()
        {
            db.SaveChanges();
        }

        /// <summary>
        /// Builds the same list as allSuppliers, by calling ToList on db.Suppliers.
        /// </summary>
        public List<Models.Supplier> listOfAllSuppliers()
        {
            List<Models.Supplier> supplierList = db.Suppliers.ToList();

            return supplierList;
        }
    }
}

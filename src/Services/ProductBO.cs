/*
 * Reads and stages products and categories through one Database1Entities context per instance.
 * Additions from add and add_category stay pending until save on the same instance writes them.
 */
using System.Collections.Generic;
using System.Linq;

namespace Inventory.Services
{
    public class ProductBO
    {
        private Models.Database1Entities db = new Models.Database1Entities();

        public void add(Models.Product product)
        {
            db.Products.Add(product);
        }

        public void save()
        {
            db.SaveChanges();
        }

        public Models.Product find(int id)
        {
            Models.Product product = db.Products.Find(id);

            return product;
        }

        public List<Models.Product> listOfAllProduct()
        {
            List<Models.Product> productList = db.Products.ToList();

            return productList;
        }

        public List<Models.Category> listOFCategories()
        {
            return db.Categories.ToList();
        }
        /// <summary>
        /// Like add, this only queues the category in this instance's context, so save must follow
        /// on the same object.
        /// </summary>
        public void add_category(Models.Category category)
        {
            db.Categories.Add(category);
        }
    }

}

/*
 * Turns items into shopping-list rows: the quantity becomes how many units to buy, expiry is
 * blanked, and groups pass straight to the base model.
 */
using System.Collections.Generic;

namespace Inventory
{
    public class ShoppingItemModel : ItemModel
    {
        public ShoppingItemModel(Item item) : base(item)
        {
            // have to call completionImage() before quantity is modified to account for partial boxes
            CompletionImage = ItemModel.completionImage(item.Quantity, item.DesiredQuantity);
            // For example, desired 5 and held 2 gives "Buy 3 " plus the unit label for item.Units.
            Quantity = "Buy " + (item.DesiredQuantity - item.Quantity).ToString() + " " + ItemsReferenceDAO.unitIndexMap[item.Units];
            Expiry = "";
        }

        public ShoppingItemModel(ItemGroup itemGroup, bool isSubGroup = false, Dictionary<string, object> viewParams = null) : base(itemGroup, isSubGroup, viewParams)
        {

        }
    }
}

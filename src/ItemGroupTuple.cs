namespace Inventory
{
    /// <summary>
    /// Pairs a group of the stock group tree with the database group it maps to.
    /// </summary>
    public class ItemGroupTuple
    {
        public ItemGroup stockItemGroup;
        public ItemGroup dbItemGroup;

        public int Id()
        {
            return dbItemGroup.Id;
        }
    }
}

using Xamarin.Forms;

namespace Inventory
{
    /// <summary>
    /// Carries no data; its type alone signals the unlimited upgrade purchase.
    /// </summary>
    public class UnlimitedPurchasedMessage
    {
        public UnlimitedPurchasedMessage()
        {
        }
    }
}

/*
 * Message type holding no data; channel is set to the same string as the message-name constant.
 */
using Xamarin.Forms;

namespace Inventory
{
    public class UnlimitedPurchasedMessage
    {
        public const string UNLIMITED_PURCHASED_MESSAGE = "UnlimitedPurchasedMessage", channel = UNLIMITED_PURCHASED_MESSAGE;
        public UnlimitedPurchasedMessage()
        {
        }
    }
}

/*
 * Carries no data; its type alone identifies the notification.
 */
using Xamarin.Forms;

namespace Inventory
{
    public class CustomUnitsChangeMessage
    {
        public CustomUnitsChangeMessage()
        {
        }
    }
}

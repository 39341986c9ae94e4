/*
 * Empty marker sent through MessagingCenter when the stored caches change.
 */
using Xamarin.Forms;

namespace Inventory
{
    public class CachesChangeMessage
    {
        /// <summary>
        /// CacheDAO sends with the literal "CachesChangeMessage", the same value as these
        /// constants.
        /// </summary>
        public const string CACHES_CHANGE_MESSAGE = "CachesChangeMessage", channel = CACHES_CHANGE_MESSAGE;
        public CachesChangeMessage()
        {
        }
    }
}

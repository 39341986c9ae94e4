using System;
using System.Threading.Tasks;

namespace Inventory
{
    /// <summary>
    /// Platform push notifications, registered by the platform head in DependencyService.
    /// </summary>
    public interface INotifications
    {
        Task<bool> havePermission();
        Task askNotificationsPermission();
        Task<Tuple<bool, string>> registerAndSubscribeAndroid(string token, string topicName);
        Task<Tuple<bool, string>> registerAndSubscribeIOS(string token, string topicName);
    }
}

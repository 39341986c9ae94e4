using System;
using System.Threading.Tasks;
using Xamarin.Essentials;

namespace Inventory.Desktop
{
    /// <summary>
    /// The device's side of expiry notifications: the desktop needs no permission, and registers the
    /// device's token on the topic through AWSUtils as a phone does. The token is this desktop's
    /// own, kept where a phone's push service callback keeps it.
    /// </summary>
    public class Notifications : INotifications
    {
        public Notifications()
        {
            if (!Preferences.ContainsKey("notifications-token")) Preferences.Set("notifications-token", "desktop-" + Guid.NewGuid().ToString("N"));
        }

        public Task<bool> havePermission()
        {
            return Task.FromResult(true);
        }

        public Task askNotificationsPermission()
        {
            return Task.CompletedTask;
        }

        public Task<Tuple<bool, string>> registerAndSubscribeAndroid(string token, string topicName)
        {
            return AWSUtils.SubscribeToSNSTopic(AWSUtils.Platform.Android, token, topicName);
        }

        public Task<Tuple<bool, string>> registerAndSubscribeIOS(string token, string topicName)
        {
            return AWSUtils.SubscribeToSNSTopic(AWSUtils.Platform.iOS, token, topicName);
        }
    }
}

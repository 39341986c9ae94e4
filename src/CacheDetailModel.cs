/*
 * Wraps a Cache so a bound view can edit its Name. The setter writes straight through to the
 * wrapped object and raises PropertyChanged only when the value differs.
 */
using System.ComponentModel;

namespace Inventory
{
    // https://docs.microsoft.com/en-us/xamarin/xamarin-forms/app-fundamentals/data-binding-basics
    public class CacheDetailModel : INotifyPropertyChanged
    {
        private Cache cache;

        public string Name
        {
            get => cache.Name;
            set
            {
                if (cache.Name != value)
                {
                    cache.Name = value;
                    OnPropertyChanged("Name");
                }
            }
        }

        public CacheDetailModel(Cache cache)
        {
            this.cache = cache;
        }

        public event PropertyChangedEventHandler PropertyChanged;

        protected virtual void OnPropertyChanged(string propertyName)
        {
            // The event is null while nothing has subscribed, so raising it without this check
            // would throw.
            if (PropertyChanged != null)
            {
                PropertyChanged(this, new PropertyChangedEventArgs(propertyName));
            }
        }
    }
}

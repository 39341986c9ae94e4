using System.ComponentModel;

namespace Inventory
{
    /// <summary>
    /// A cache row of the Cache Editor and of CachesPage. Name raises PropertyChanged so a rename shows.
    /// </summary>
    public class CacheModel : INotifyPropertyChanged
    {
        public event PropertyChangedEventHandler PropertyChanged;
        string name;
        public int Id { get; set; }
        public int Order { get; set; }
        public string Name
        {
            get { return name; }
            set { name = value; PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(nameof(Name))); }
        }

        public CacheModel() { }
        public CacheModel(Cache cache)
        {
            Id = cache.Id;
            Name = cache.Name;
            Order = cache.Order;
        }
    }
}

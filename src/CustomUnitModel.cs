using System.ComponentModel;

namespace Inventory
{
    /// <summary>
    /// A custom unit row of the Unit Editor. Name raises PropertyChanged so a rename shows.
    /// </summary>
    public class CustomUnitModel : INotifyPropertyChanged
    {
        public event PropertyChangedEventHandler PropertyChanged;
        string name;
        public int Id { get; set; }
        public string Name
        {
            get { return name; }
            set { name = value; PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(nameof(Name))); }
        }

        public CustomUnitModel() { }
        public CustomUnitModel(CustomUnit unit)
        {
            Id = unit.Id;
            Name = unit.Name;
        }
    }
}

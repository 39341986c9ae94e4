using Xamarin.Forms;
using Xamarin.Forms.Xaml;

namespace Inventory
{
    /// <summary>
    /// A row of an item or a category (ItemModel): cache and notes, then check box, completion pie,
    /// name, item count and chevron, then quantity and expiry.
    /// </summary>
    [XamlCompilation(XamlCompilationOptions.Compile)]
    public partial class ItemViewCell : ViewCell
    {
        public ItemViewCell()
        {
            InitializeComponent();
        }
    }

    /// <summary>
    /// The row of an item or a category inside one cache (CacheCategoryPage).
    /// </summary>
    public class CacheItemViewCell : ItemViewCell
    {
    }
}

/*
 * Android list cell built from compiled XAML that discards its context actions whenever it
 * appears; other platforms keep them.
 */
using Xamarin.Forms;
using Xamarin.Forms.Xaml;

namespace Inventory
{
    [XamlCompilation(XamlCompilationOptions.Compile)]
    public partial class CacheViewCell : ViewCell
    {
        public CacheViewCell()
        {
            InitializeComponent();
        }

        protected override void OnAppearing()
        {
            base.OnAppearing();

            if (Device.RuntimePlatform == "Android")
            {
                // Repeats on each appearance, removing any actions added since the last one.
                ContextActions.Clear();
            }
        }
    }
}

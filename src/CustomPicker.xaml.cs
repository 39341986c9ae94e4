/*
 * Builds a list-based picker view: configure fills a list view, preselects and scrolls to the
 * given index, and stores three callbacks. Tapping a row records its index and reports it through
 * the item callback. The Cancel and OK handlers forward to their callbacks, with OK passing the
 * last recorded index. configure must run before any handler fires, since the callbacks start out
 * null.
 */
using System;
using System.Collections.Generic;

using Xamarin.Forms;
using Xamarin.Forms.Xaml;

namespace Inventory
{
    [XamlCompilation(XamlCompilationOptions.Compile)]
    public partial class CustomPicker : StackLayout
    {
        public delegate void ItemPicked(int selectedIndex);
        public delegate void CancelPicker();
        public delegate void OkPicker(int selectedIndex);

        ItemPicked itemPicked;
        CancelPicker cancelPicker;
        OkPicker okPicker;

        string pickerKey;
        public string PickerKey
        {
            set
            {
                // Each setter updates its label only when the text changes, and neither property
                // has a getter.
                if (pickerKey != value)
                {
                    pickerKey = value;
                    pickerLabel.Text = pickerKey;
                }
            }
        }

        string pickerValue;
        public string PickerValue
        {
            set
            {
                if (pickerValue != value)
                {
                    pickerValue = value;
                    pickerChoice.Text = pickerValue;
                }
            }
        }


        int selectedPickerIndex;

        public CustomPicker()
        {
            InitializeComponent();
        }

        public void configure(List<string> itemList, int selectedIndex, 
                              ItemPicked itemPicked, CancelPicker cancelPicker, OkPicker okPicker)
        {
            this.itemPicked = itemPicked;
            this.cancelPicker = cancelPicker;
            this.okPicker = okPicker;

            // On Android the list view takes its style from the application resources, so that key
            // must exist there.
            if (Device.RuntimePlatform == "Android")
            {
                listView.Style = (Style)Application.Current.Resources["AndroidCustomPickerListViewStyle"];
            }

            listView.ItemsSource = itemList;
            // selectedIndex must lie within itemList or the indexing throws; for example, three
            // items allow 0 to 2.
            listView.SelectedItem = itemList[selectedIndex];
            selectedPickerIndex = selectedIndex;

            listView.ScrollTo(itemList[selectedIndex], ScrollToPosition.MakeVisible, false);
        }

        void OnItemSelected(object sender, SelectedItemChangedEventArgs e)
        {
            // Clearing the selection raises this event with a null item, which is ignored so the
            // stored index stays.
            if (e.SelectedItem == null)
            {
                return;
            }

            selectedPickerIndex = e.SelectedItemIndex;
            itemPicked(selectedPickerIndex);
        }

        void OnCancelPickerClicked(object sender, EventArgs e)
        {
            cancelPicker();
        }

        void OnOkPickerClicked(object sender, EventArgs e)
        {
            // Passes the index of the last tapped row, or the configured index if no row was
            // tapped.
            okPicker(selectedPickerIndex);
        }
    }
}

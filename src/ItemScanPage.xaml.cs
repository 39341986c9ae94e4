/*
 * Shows a full-screen camera barcode scanner behind the page's other controls, passes the first
 * decoded text to a caller-supplied async callback, then pops the page. The camera runs only while
 * the page is on screen.
 */
using System;
using System.Threading.Tasks;

using Xamarin.Essentials;
using Xamarin.Forms;
using Xamarin.Forms.Xaml;
using ZXing.Net.Mobile.Forms;

namespace Inventory
{
    [XamlCompilation(XamlCompilationOptions.Compile)]
    public partial class ItemScanPage : ContentPage
    {
        ZXingScannerView zxing;

        public delegate Task ScanResultCallback(string scanResult);

        public ItemScanPage()
        {
            InitializeComponent();
        }

        public ItemScanPage(ScanResultCallback scanResultCallback)
        {
            InitializeComponent();

            zxing = new ZXingScannerView { HorizontalOptions = LayoutOptions.FillAndExpand, VerticalOptions = LayoutOptions.FillAndExpand };
            // Scan results arrive off the UI thread, so the handling is marshalled to the main
            // thread before it touches views or navigation.
            zxing.OnScanResult += (result =>
                                   Device.BeginInvokeOnMainThread(async () =>
            {
                // Stops decoding at once, so later frames cannot fire the callback or the pop
                // again.
                zxing.IsAnalyzing = false;
                scanCompleteLabel.IsVisible = true;

                // Keeps the completion label visible for half a second before the page closes.
                await Task.Delay(500);

                // The callback's task is not awaited, so the page pops while the callback may
                // still be running.
                scanResultCallback(result.Text).Forget();
                await Navigation.PopAsync();
            }));

            // Index 0 draws the scanner first, beneath the label and other grid children.
            grid.Children.Insert(0, zxing);
        }

        override protected void OnAppearing()
        {
            base.OnAppearing();
            zxing.IsScanning = true;
        }

        override protected void OnDisappearing()
        {
            zxing.IsScanning = false;
            base.OnDisappearing();
        }
    }
}

// Stand-in for ZXing.Net.Mobile.Forms' ZXingScannerView, written for this project: only the members
// the phone app calls. There is no camera: the host hands the view an image file (PNG, JPEG, BMP,
// ...) the user names, and ScanFile decodes it with ZXing.Net, raising OnScanResult as a camera
// frame with a code would.
using System.IO;
using StbImageSharp;
using Xamarin.Forms;
using ZXing;

namespace ZXing.Net.Mobile.Forms
{
    public class ZXingScannerView : View
    {
        public delegate void ScanResultDelegate(Result result);

        public event ScanResultDelegate OnScanResult;

        bool isScanning;

        /// <summary>The view that is scanning now (the host's "scan FILE" goes to it), or null.</summary>
        public static ZXingScannerView Current { get; private set; }

        public bool IsScanning
        {
            get => isScanning;
            set
            {
                isScanning = value;
                if (value) Current = this;
                else if (Current == this) Current = null;
            }
        }

        public bool IsAnalyzing { get; set; } = true;

        /// <summary>
        /// Decodes the barcode in the image file. While scanning and analysing, a code found is
        /// raised through OnScanResult and returned; otherwise returns null.
        /// </summary>
        public Result ScanFile(string path)
        {
            if (!IsScanning || !IsAnalyzing) return null;
            var image = ImageResult.FromMemory(File.ReadAllBytes(path), ColorComponents.RedGreenBlueAlpha);
            var reader = new BarcodeReaderGeneric { AutoRotate = true };
            reader.Options.TryHarder = true;
            var result = reader.Decode(image.Data, image.Width, image.Height, RGBLuminanceSource.BitmapFormat.RGBA32);
            if (result != null) OnScanResult?.Invoke(result);
            return result;
        }
    }
}

/*
 * Exercises barcode scanning from start to finish. Each test starts the app, opens a new item from
 * the Inventory tab, feeds a generated BMP of a UPC-A code to the scanner with the host's file
 * command, and waits for the resulting name or notice. The DynamoDB client reaches the shared
 * iw-barcodes table directly. Tests use it to seed a row before the app starts, to delete a row
 * between scans, or to read what the app wrote back. NewCode makes valid random codes, and
 * UpcImage renders any code as an image.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Threading.Tasks;
using Amazon;
using Amazon.DynamoDBv2;
using Amazon.DynamoDBv2.Model;
using Amazon.Runtime;
using Xunit;

namespace Inventory.Tests
{
    /// <summary>
    /// "Scan barcode" on an item, and the lookup order behind it: the local BarcodeDAO,
    /// the shared iw-barcodes table, the UPC database, the food API (the local servers of
    /// stubs/start-services.sh).
    /// </summary>
    public class ScanTests
    {
        /// <summary>
        /// Takes its endpoint from ServiceUrls.DynamoDBConfig for the US West 2 region and signs
        /// with fixed local credentials.
        /// </summary>
        static readonly AmazonDynamoDBClient dynamo = new AmazonDynamoDBClient(
            new BasicAWSCredentials("LOCALACCESSKEY", "LOCALSECRETKEY"), ServiceUrls.DynamoDBConfig(RegionEndpoint.USWest2));

        /// <summary>Opens a new item from the Inventory tab and scans an image of the code.</summary>
        static string Scan(PhoneApp app, string code, string expect)
        {
            // On a fresh app the onboarding is cancelled first. Later scans in the same test
            // already start on the Inventory page and go straight to Add.
            if (!(app.Page is InventoryPage))
            {
                app.Do("tap CANCEL");
                app.Do("tap YES");
                app.WaitFor("tabs:");
                app.Do("tab Inventory");
                // Add uses the group the background load picks, shown as the first quick label.
                app.WaitFor("#quick0Label \"Food\"");
            }
            app.Do("tap Add");
            app.Do("tap SCAN BARCODE");
            app.Do("file " + UpcImage(code));
            // The lookup can pass through several services, so this waits up to 20 seconds for the
            // expected text.
            return app.WaitFor(expect, 20000);
        }

        static string SharedName(string code)
        {
            var got = dynamo.GetItemAsync("iw-barcodes", new Dictionary<string, AttributeValue> { ["Code"] = new AttributeValue(code) }).Result;
            // Null when the code has no row or the row has no Name.
            return got.Item != null && got.Item.ContainsKey("Name") ? got.Item["Name"].S : null;
        }

        static string NewCode()
        {
            // Nine random digits, from 100000000 to 999999998 because the upper bound of Next is
            // exclusive, followed by a fixed 77, make up the 11 data digits of a UPC-A code.
            var digits = new Random().Next(100000000, 999999999).ToString() + "77";
            int odd = 0, even = 0;
            // Digits at even indexes (the 1st, 3rd, ... 11th positions) are summed into odd, and
            // the rest into even, matching UPC-A's 1-based odd and even positions.
            for (int i = 0; i < 11; i++) { if (i % 2 == 0) odd += digits[i] - '0'; else even += digits[i] - '0'; }
            // For a weighted sum odd x 3 + even of 47, the check digit is (10 - 7) % 10 = 3. A sum
            // ending in 0 gives 0 rather than 10.
            return digits + ((10 - (odd * 3 + even) % 10) % 10);
        }

        /// <summary>A BMP picture of the UPC-A code, as a camera would see it.</summary>
        static string UpcImage(string code)
        {
            // Zero width and height ask ZXing for its smallest matrix, so row 0 holds the whole
            // bar pattern, one cell per module.
            var bits = new ZXing.OneD.UPCAWriter().encode(code, ZXing.BarcodeFormat.UPC_A, 0, 0);
            // Each module becomes 3 pixels, with 12 white modules on each side. BMP rows are
            // padded to a multiple of 4 bytes, so a 301-pixel row of 903 bytes gets a stride of
            // 904.
            int scale = 3, quiet = 12, height = 80, width = (bits.Width + 2 * quiet) * scale, stride = (width * 3 + 3) / 4 * 4;
            var row = new byte[stride];
            for (int x = 0; x < width; x++)
            {
                int i = x / scale - quiet;
                // Pixels in the quiet zone fall outside 0..Width and stay white; set modules are
                // black.
                byte v = (byte)(i >= 0 && i < bits.Width && bits[i, 0] ? 0 : 255);
                row[x * 3] = row[x * 3 + 1] = row[x * 3 + 2] = v;
            }
            string path = Path.Combine(Path.GetTempPath(), "scan-" + code + ".bmp");
            using (var w = new BinaryWriter(File.Create(path)))
            {
                // A 14-byte file header plus a 40-byte info header put the pixels at offset 54.
                // The format is one plane, 24 bits per pixel and no compression.
                w.Write((byte)'B'); w.Write((byte)'M'); w.Write(54 + stride * height); w.Write(0); w.Write(54);
                w.Write(40); w.Write(width); w.Write(height); w.Write((short)1); w.Write((short)24);
                w.Write(0); w.Write(stride * height); w.Write(2835); w.Write(2835); w.Write(0); w.Write(0);
                // The bars are vertical, so the same row is written for all 80 rows, and BMP's
                // bottom-up row order makes no difference.
                for (int y = 0; y < height; y++) w.Write(row);
            }
            return path;
        }

        [Fact]
        public void UpcDatabaseNameIsTitleCasedSavedAndWrittenBack()
        {
            using (var app = PhoneApp.Start())
            {
                Scan(app, "036000291452", "#nameLabel \"Facial Tissues, 160 Ct\"");
                Assert.Contains("#nameLabel \"Facial Tissues, 160 Ct\"", app.Screen);
                // The title-cased name is both saved in the local barcodes and written to the
                // shared table.
                Assert.Equal("Facial Tissues, 160 Ct", app.OnUi(() => App.barcodeDAO.NameForCode("036000291452")));
                Assert.Equal("Facial Tissues, 160 Ct", SharedName("036000291452"));
                app.AssertNoErrors();
            }
        }

        [Fact]
        public void FoodApiAnswersWhatTheUpcDatabaseLacks()
        {
            using (var app = PhoneApp.Start())
            {
                Assert.Contains("#nameLabel \"Condensed Tomato Soup\"", Scan(app, "051000012616", "Condensed Tomato Soup"));
                app.AssertNoErrors();
            }
        }

        [Fact]
        public void SharedTableComesBeforeThePublicDatabases()
        {
            // 041789001208 is in the UPC data as "AA alkaline batteries"; the shared table's name wins, as stored.
            dynamo.PutItemAsync("iw-barcodes", new Dictionary<string, AttributeValue> {
                ["Code"] = new AttributeValue("041789001208"), ["Name"] = new AttributeValue("AA batteries (shared)") }).Wait();
            using (var app = PhoneApp.Start())
            {
                Assert.Contains("#nameLabel \"AA batteries (shared)\"", Scan(app, "041789001208", "AA batteries (shared)"));
                app.AssertNoErrors();
            }
        }

        [Fact]
        public void SecondScanComesFromTheLocalBarcodes()
        {
            string code = NewCode();
            dynamo.PutItemAsync("iw-barcodes", new Dictionary<string, AttributeValue> {
                ["Code"] = new AttributeValue(code), ["Name"] = new AttributeValue("Storm Lantern") }).Wait();
            using (var app = PhoneApp.Start())
            {
                Scan(app, code, "#nameLabel \"Storm Lantern\"");
                // Removing the shared row before the second scan means the name can only come from
                // the local barcodes saved by the first scan.
                dynamo.DeleteItemAsync("iw-barcodes", new Dictionary<string, AttributeValue> { ["Code"] = new AttributeValue(code) }).Wait();
                app.Do("back");
                Assert.Contains("#nameLabel \"Storm Lantern\"", Scan(app, code, "#nameLabel \"Storm Lantern\""));
                app.AssertNoErrors();
            }
        }

        [Fact]
        public void UnknownCodeShowsTheNotFoundNotice()
        {
            using (var app = PhoneApp.Start())
            {
                // The test expects a fresh random code to be absent from every lookup, which gives
                // the not-found notice.
                Assert.Contains("Sorry, unable to find this item.", Scan(app, NewCode(), "Sorry, unable"));
                app.AssertNoErrors();
            }
        }

        [Fact]
        public void ServicesDownShowTheNetworkErrorNotice()
        {
            string upc = Environment.GetEnvironmentVariable("INVENTORY_UPC_URL"), food = Environment.GetEnvironmentVariable("INVENTORY_FOOD_URL");
            // Both lookup URLs point at port 9 on localhost so the lookups cannot connect. The old
            // values are restored in finally, and because test parallelization is disabled, no
            // other test runs while they are changed.
            Environment.SetEnvironmentVariable("INVENTORY_UPC_URL", "http://127.0.0.1:9/xmlrpc");
            Environment.SetEnvironmentVariable("INVENTORY_FOOD_URL", "http://127.0.0.1:9");
            try
            {
                using (var app = PhoneApp.Start())
                {
                    Assert.Contains("Sorry, couldn't contact barcode lookup service at this time.", Scan(app, NewCode(), "Sorry, couldn't"));
                    app.AssertNoErrors();
                }
            }
            finally
            {
                Environment.SetEnvironmentVariable("INVENTORY_UPC_URL", upc);
                Environment.SetEnvironmentVariable("INVENTORY_FOOD_URL", food);
            }
        }
    }
}

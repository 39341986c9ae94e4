/*
 * Exports the inventory, runs the in-app purchase of Unlimited, and supplies the list cell
 * templates and the display models that the inventory lists bind to. An export is built as CSV or
 * JSON text, then either written to a cache file and passed to the system share sheet, or handed
 * to a platform file helper. The purchase handler shows a store popup, awaits
 * StartPage.PurchaseItem, and turns its return code into a notice. ItemModel is built from either
 * an Item or an ItemGroup, reading theme colors from application resources by a "light" or "dark"
 * prefix. It raises PropertyChanged for its checkbox state so bound cells refresh.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics;
using System.IO;
using System.Net.Http;
using CsvHelper;
using CsvHelper.Configuration;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using Xamarin.Essentials;
using Xamarin.Forms;
using Xamarin.Forms.Xaml;
using ZXing.Net.Mobile.Forms;

namespace Inventory
{
public partial class InventoryPage : ContentPage {
  /// <summary>
  /// The popup is closed and the toolbar re-enabled before any file work starts. exportFormatChoice
  /// 0 picks CSV and any other value picks JSON in a .txt file. exportDestinationChoice 0 picks
  /// sharing and any other value picks the platform file helper.
  /// </summary>
  private async void OnOkExportClicked(object sender, EventArgs e) {
    exportPopup.IsVisible = false;
    setToolbarEnabled(true);
    // Local time is formatted as fourteen digits, year down to seconds, so export file names sort
    // in time order.
    DateTime utc = DateTime.Now;
    String dateString = utc.ToString("yyyyMMddHHmmss");

    String filename = "inventory_wolf_" + dateString;
    String fileContents = null;
    if(exportFormatChoice == 0) {
      filename += ".csv";
      fileContents = InventoryPage.inventoryCsv();
    }
    else {
      filename += ".txt";
      fileContents = inventoryJson();
    }
    if(exportDestinationChoice == 0) {
      // Share works on a file path, so the text is written into the app cache directory before the
      // request is built.
      var file = Path.Combine(FileSystem.CacheDirectory, filename);
      Debug.WriteLine("InventoryPage.OnOkExportClicked() share " + file);
      File.WriteAllText(file, fileContents);
      // On iPad the share popover needs anchor bounds; on other devices empty bounds are passed.
      var request = new ShareFileRequest {
        Title = this.Title,
        File = new ShareFile(file),
        PresentationSourceBounds = DeviceInfo.Platform == DevicePlatform.iOS && DeviceInfo.Idiom == DeviceIdiom.Tablet ? new System.Drawing.Rectangle(500, 0, 1000, 75) : System.Drawing.Rectangle.Empty
      };

      await Share.RequestAsync(request);
    }
    else {
      // The platform implementation is resolved at run time and gets the bare file name plus the
      // full contents.
      DependencyService.Get<IFileHelper>().ExportFile(filename, fileContents);
    }
  }

  /// <summary>
  /// Every branch below turns off the spinner and hides the store popup. Return code 1 unlocks, 4
  /// and 6 show failure notices, and 3 shows the pending-purchase notice. Any other code closes the
  /// popup without a message.
  /// </summary>
  private async void OnBuyClicked(object sender, EventArgs e) {
    purchasePopup.IsVisible = false;

    if(DeviceInfo.Platform == DevicePlatform.iOS) {
      appStoreLabel.Text = "Communicating with App Store...";
    }
    else {
      appStoreLabel.Text = "Communicating with Google Play...";
    }
    appStoreSpinner.IsEnabled = true;
    appStorePopup.IsVisible = true;

    // Without Internet access the store is never called and only the notice is shown.
    if(Connectivity.NetworkAccess == NetworkAccess.Internet) {
      int returnCode = await StartPage.PurchaseItem("iw20200528");
      if(returnCode == 1) {
        // The persisted flag is written before the popup closes. The message lets other pages
        // react without holding a reference to this one.
        Preferences.Set("unlimited-purchased", true);
        appStoreSpinner.IsEnabled = false;
        appStorePopup.IsVisible = false;
        noticePopup.configure("Thanks for purchasing Inventory Wolf Unlimited!");
        noticePopup.show();
        // update settings page
        MessagingCenter.Send<UnlimitedPurchasedMessage>(new UnlimitedPurchasedMessage(), "UnlimitedPurchasedMessage");
      }
      else if(returnCode == 4) {
        appStoreSpinner.IsEnabled = false;
        appStorePopup.IsVisible = false;
        String m = "Could not purchase Unlimited at this time. Try again later.";
        if(DeviceInfo.Platform == DevicePlatform.iOS) {
          m += "\n\nNote: If your purchase was interrupted by a payment method update, or new Terms and Conditions update, try Restoring your purchase.";
        }
        noticePopup.configure(m);
        noticePopup.show();
      }
      else if(returnCode == 6) {
        appStoreSpinner.IsEnabled = false;
        appStorePopup.IsVisible = false;
        noticePopup.configure("Could not purchase Unlimited at this time. There was a problem with your payment method.");
        noticePopup.show();
      }
      else if(returnCode == 3) {
        appStoreSpinner.IsEnabled = false;
        appStorePopup.IsVisible = false;
        noticePopup.configure("Once you've completed your pending purchase, return and choose RESTORE PURCHASE to unlock Unlimited.\n\nYou must restore your purchase within 3 days, or it will be cancelled/refunded.");
        noticePopup.show();
      }
      else {
        appStoreSpinner.IsEnabled = false;
        appStorePopup.IsVisible = false;
      }
    }
    else {
      appStoreSpinner.IsEnabled = false;
      appStorePopup.IsVisible = false;
      noticePopup.configure("Please enable your Internet and try again.");
      noticePopup.show();
    }
  }

  // item cell of the main list, with a destructive Delete context action
  private DataTemplate listItemTemplate() {
    // The factory runs once per created cell, so each cell gets its own Delete menu item. Binding
    // CommandParameter to "." passes the row's binding context to OnSwipeDelete.
    return new DataTemplate(() => {
      ItemViewCell cell = new ItemViewCell();
      MenuItem deleteItem = new MenuItem();
      deleteItem.Clicked += OnSwipeDelete;
      deleteItem.SetBinding(MenuItem.CommandParameterProperty, ".");
      deleteItem.Text = "Delete";
      deleteItem.IsDestructive = true;
      cell.ContextActions.Add(deleteItem);
      return cell;
    });
  }

  // item cell of the search result list
  private DataTemplate searchItemTemplate() {
    // Search result cells get no context actions, so rows cannot be deleted from the search list.
    return new DataTemplate(() => new ItemViewCell());
  }
}

public class ItemGroupModel {
  public int Id { set; get; }
  public String Name { set; get; }
  public int QuickTab { set; get; }

  /// <summary>
  /// Zero or negative QuickTab gives an empty label. A QuickTab of 2 gives " - Quick Tab #2", with
  /// a leading separator so it can follow the group name.
  /// </summary>
  public String QuickTabLabel {
    get {
      if(QuickTab <= 0) {
        return "";
      }
      return " - Quick Tab #" + QuickTab;
    }
  }
}

public class ItemModel: INotifyPropertyChanged {
  /// <summary>
  /// Only the group constructor assigns this field.
  /// </summary>
  public int totalItemCount;
  private bool isCheckable;
  public int Id { set; get; }
  public String Name { set; get; }
  public bool IsGroup { set; get; }
  public bool IsSubGroup { set; get; }
  public bool IsItem { set; get; }
  public String Quantity { set; get; }
  public String Expiry { set; get; }
  public String Cache { set; get; }
  public bool HasNotes { set; get; }
  public bool IsCache { set; get; }
  public Dictionary<string,object> ViewParams { set; get; }
  /// <summary>
  /// Any value of 0 or more is shown, so 1 gives "1 item" and 0 or 5 give "0 items" and "5 items".
  /// Only a negative count yields an empty string.
  /// </summary>
  public String TotalItemCount {
    get {
      String retVal = "";
      if(totalItemCount > -1) {
        retVal = totalItemCount.ToString() + (totalItemCount == 1 ? " item" : " items");
      }
      return retVal;
    }
  }
  /// <summary>
  /// A change event fires only when the value actually differs.
  /// </summary>
  public bool IsCheckable {
    set {
      if(isCheckable != value) {
        isCheckable = value;
        OnPropertyChanged("IsCheckable");
      }
    }
    get {
      return isCheckable;
    }
  }
  private bool isChecked;
  /// <summary>
  /// CheckImageSource is computed from IsChecked, so both names are raised for a bound image to
  /// update.
  /// </summary>
  public bool IsChecked {
    set {
      if(isChecked != value) {
        isChecked = value;
        OnPropertyChanged("IsChecked");
        OnPropertyChanged("CheckImageSource");
      }
    }
    get {
      return isChecked;
    }
  }
  /// <summary>
  /// Sub-group and item rows pick the white variant only in dark theme. Top-level group rows always
  /// get the white variant, whatever the theme.
  /// </summary>
  public String CheckImageSource {
    get {
      string appThemePostfix = "";
      if(App.Instance.osAppTheme == OSAppTheme.Dark) {
        // checkbox needs white postfix
        appThemePostfix = "_white";
      }
      if(IsChecked) {
        if(IsSubGroup || IsItem) {
          return "ic_check_box_checked"+appThemePostfix+".png";
        }
        return "ic_check_box_checked_white.png";
      }
      else {
        if(IsSubGroup || IsItem) {
          return "ic_check_box_unchecked"+appThemePostfix+".png";
        }
        return "ic_check_box_unchecked_white.png";
      }
    }
  }
  public String CompletionImage { set; get; }
  public Color ExpiryTextColor { set; get; }
  public Color BackgroundColor { set; get; }
  public Color TextColor { set; get; }
  public String ExpandIconSource { set; get; }
  public int Row1Height { set; get; }
  public int Row2Height { set; get; }
  public int Row3Height { set; get; }
  public event PropertyChangedEventHandler PropertyChanged;
  protected virtual void OnPropertyChanged(string propertyName) {
    if(PropertyChanged != null)
      PropertyChanged(this, new PropertyChangedEventArgs(propertyName));
  }

  /// <summary>
  /// Quantity text joins the count with its unit name and appends the target when one is set. For
  /// example, 3 with a target of 5 gives "3 &lt;unit&gt;, Target: 5".
  /// </summary>
  public ItemModel(Item item) {
    this.Id = item.Id;
    this.Name = item.Name;
    this.Quantity = item.Quantity.ToString() + " " + ItemsReferenceDAO.unitIndexMap[item.Units];
    if(item.DesiredQuantity > 0) {
      this.Quantity += ", Target: " + item.DesiredQuantity.ToString();
    }
    this.CompletionImage = completionImage(item.Quantity, item.DesiredQuantity);
    // ItemDetailModel.ZeroDateTime marks an item with no expiry and produces an empty string.
    // Otherwise the date is shown as " (Exp: yyyy-MM-dd)".
    this.Expiry = item.ExpiredDate == ItemDetailModel.ZeroDateTime ? "" : " (Exp: " + item.ExpiredDate.ToString("yyyy-MM-dd") + ")";
    this.ExpiryTextColor = expiryColor(item.ExpiredDate);
    int cacheId = item.CacheId;
    // An unknown cache id makes the constructor save a new cache named "Recovered Cache " plus the
    // id and rebuild the caches page lists. The name lookup below indexes the map directly, so
    // building a model can write to the cache store.
    if(!CachesPage.cacheId_NameMap.ContainsKey(cacheId)) {
      Cache recoveredCache = new Cache(cacheId);
      recoveredCache.Name = "Recovered Cache " + cacheId;
      App.cacheDAO.Save(recoveredCache, false);
      CachesPage.buildLists();
    }
    this.Cache = "Cache: " + CachesPage.cacheId_NameMap[cacheId];
    this.HasNotes = item.Notes != null && item.Notes.Length > 0;
    this.IsCheckable = false;
    this.IsGroup = false;
    this.IsSubGroup = false;
    this.IsItem = true;
    String theme = "light";
    if(App.Instance.osAppTheme == OSAppTheme.Dark) {
      theme = "dark";
    }
    // Resource keys are the theme prefix plus a suffix, for example "darkPageColor".
    this.BackgroundColor = (Color)Application.Current.Resources[theme+"PageColor"];
    this.TextColor = (Color)Application.Current.Resources[theme+"CardTextColor"];
    // Item rows use heights 23/25/22, while group rows use 10/30/10.
    this.Row1Height = 23;
    this.Row2Height = 25;
    this.Row3Height = 22;
  }

  /// <summary>
  /// Top-level groups use the primary color background with TextOnPrimaryColor text. Sub-groups use
  /// the page and card colors, like item rows.
  /// </summary>
  public ItemModel(ItemGroup itemGroup, bool isSubGroup = false, Dictionary<string,object> viewParams = null) {
    this.Id = itemGroup.Id;
    this.Name = itemGroup.Name;
    this.IsGroup = true;
    this.IsSubGroup = isSubGroup;
    this.IsItem = false;
    this.ViewParams = viewParams;
    String theme = "light";
    if(App.Instance.osAppTheme == OSAppTheme.Dark) {
      theme = "dark";
    }
    this.BackgroundColor = (Color)(isSubGroup ? Application.Current.Resources[theme+"PageColor"] : Application.Current.Resources[theme+"LightPrimaryColor"]);
    this.TextColor = (Color)(isSubGroup ? Application.Current.Resources[theme+"CardTextColor"] : Application.Current.Resources["TextOnPrimaryColor"]);
    // The chevron is white in dark theme and on top-level groups in light theme. Only light-theme
    // sub-groups get the dark chevron.
    if(App.Instance.osAppTheme == OSAppTheme.Dark) {
      ExpandIconSource = "ic_chevron_right_white.png";
    }
    else {
      ExpandIconSource = isSubGroup ? "ic_chevron_right.png" : "ic_chevron_right_white.png";
    }
    this.IsCheckable = false;
    this.totalItemCount = itemGroup.totalItemCount;
    // Group completion compares the group's total on-hand count with its total desired count.
    this.CompletionImage = completionImage(itemGroup.totalOnHandCount, itemGroup.totalDesiredItemCount);
    this.Row1Height = 10;
    this.Row2Height = 30;
    this.Row3Height = 10;
  }

  /// <summary>
  /// The base color is the secondary card text color, or the card text color when primary is true.
  /// A date before today overrides it with HasExpiredTextColor. A date less than 30 days from today
  /// overrides it with SoonExpiredTextColor. Since Today is midnight, a date of today counts as
  /// soon, and one exactly 30 days ahead keeps the base color.
  /// </summary>
  public static Color expiryColor(DateTime expiryDate, bool primary = false) {
    String theme = "light";
    if(App.Instance.osAppTheme == OSAppTheme.Dark) {
      theme = "dark";
    }
    Color expiryColor = (Color)Application.Current.Resources[theme+"SecondaryCardTextColor"];
    if(primary) {
      expiryColor = (Color)Application.Current.Resources[theme+"CardTextColor"];
    }
    if(expiryDate < DateTime.Today) {
      expiryColor = (Color)Application.Current.Resources[theme+"HasExpiredTextColor"];
    } else if((expiryDate - DateTime.Today).TotalDays < 30) {
      // expiring in 30 days
      expiryColor = (Color)Application.Current.Resources[theme+"SoonExpiredTextColor"];
    }
    return expiryColor;
  }

  /// <summary>
  /// A target of zero or less returns null and hides the image. Otherwise the ratio is bucketed
  /// into eighths, so 3 of 8 (0.375) gives ic_pie_3750, while 9 of 8 gives the green check. A
  /// negative quantity falls into ic_pie_0000.
  /// </summary>
  public static String completionImage(int quantity, int desiredQuantity) {
    String completionImageSource = null; /* hides the image */
    if(desiredQuantity > 0) {
      // not desiring 0 of this:
      float completionPct = (float)quantity/(float)desiredQuantity;
      if(completionPct < 0.125) { // < 12.5%
        completionImageSource = "ic_pie_0000.png";
      }
      else if(completionPct < 0.25) { // >= 12.5% < 25%
        completionImageSource = "ic_pie_1250.png";
      }
      else if(completionPct < 0.375) { // >= 25% < 37.5%
        completionImageSource = "ic_pie_2500.png";
      }
      else if(completionPct < 0.5) { // >= 37.5% < 50%
        completionImageSource = "ic_pie_3750.png";
      }
      else if(completionPct < 0.625) { // >= 50% < 62.5%
        completionImageSource = "ic_pie_5000.png";
      }
      else if(completionPct < 0.75) { // >= 62.5% < 75%
        completionImageSource = "ic_pie_6250.png";
      }
      else if(completionPct < 0.875) { // >= 75% < 87.5%
        completionImageSource = "ic_pie_7500.png";
      }
      else if(completionPct < 1.0) { // >= 87.5% < 100%
        completionImageSource = "ic_pie_8750.png";
      }
      else { // completePct >= 100%
        completionImageSource = "ic_check_circle_green.png";
      }
    }
    return completionImageSource;
  }
}
}

using Amazon;
using Amazon.CognitoIdentity;
using Amazon.CognitoIdentityProvider;
using Amazon.CognitoIdentityProvider.Model;
using Amazon.Extensions.CognitoAuthentication;
using Amazon.Runtime;
using Newtonsoft.Json;
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Threading;
using System.Threading.Tasks;
using Xamarin.Essentials;
using Xamarin.Forms;

namespace Inventory {
    public partial class ToolsPage : ContentPage {
        public static bool upgradePopupShowing = false;
        public static bool syncConflictPopupShowing = false;

        public ToolsPage() {
            InitializeComponent();

#if __ANDROID__
            notificationsStatusLabel.FontSize = 17;
            syncStatusLabel.FontSize = 17;
            notificationDaysLayout.Margin = new Thickness(0, 30, 0, 0);
#endif

            metricButton.BackgroundColor = StartPage.pressedButtonColor;

            purchasePopup.GestureRecognizers.Add(new TapGestureRecognizer((view, obj) => {
                purchasePopup.AnchorX = 0.5;
                purchasePopup.AnchorY = 0.5;
                _ = purchasePopup.ScaleTo(0.85, 50);
            }));

            PanGestureRecognizer purchasePopupPan = new PanGestureRecognizer();
            purchasePopupPan.PanUpdated += (view, obj) => {
                purchasePopup.AnchorX = 0.5;
                purchasePopup.AnchorY = 0.5;
                _ = purchasePopup.ScaleTo(0.85, 50);
            };
            purchasePopup.GestureRecognizers.Add(purchasePopupPan);

            syncAccountAlreadyExistsPopup.GestureRecognizers.Add(new TapGestureRecognizer(async (view, obj) => {
                syncAccountAlreadyExistsPopup.AnchorX = 0.5;
                syncAccountAlreadyExistsPopup.AnchorY = 0.5;
                _ = syncAccountAlreadyExistsPopup.ScaleTo(0.85, 50);
            }));

            PanGestureRecognizer syncAccountAlreadyExistsPopupPan = new PanGestureRecognizer();
            syncAccountAlreadyExistsPopupPan.PanUpdated += (view, obj) => {
                syncAccountAlreadyExistsPopup.AnchorX = 0.5;
                syncAccountAlreadyExistsPopup.AnchorY = 0.5;
                _ = syncAccountAlreadyExistsPopup.ScaleTo(0.85, 50);
            };
            syncAccountAlreadyExistsPopup.GestureRecognizers.Add(syncAccountAlreadyExistsPopupPan);

            deleteSyncAccountPopup.GestureRecognizers.Add(new TapGestureRecognizer(async (view, obj) => {
                deleteSyncAccountPopup.AnchorX = 0.5;
                deleteSyncAccountPopup.AnchorY = 0.5;
                _ = deleteSyncAccountPopup.ScaleTo(0.85, 50);
            }));

            PanGestureRecognizer deleteSyncAccountPopupPan = new PanGestureRecognizer();
            deleteSyncAccountPopupPan.PanUpdated += (view, obj) => {
                deleteSyncAccountPopup.AnchorX = 0.5;
                deleteSyncAccountPopup.AnchorY = 0.5;
                _ = deleteSyncAccountPopup.ScaleTo(0.85, 50);
            };
            deleteSyncAccountPopup.GestureRecognizers.Add(deleteSyncAccountPopupPan);

            existingAccountPopup.GestureRecognizers.Add(new TapGestureRecognizer(async (view, obj) => {
                existingAccountPopup.AnchorX = 0.5;
                existingAccountPopup.AnchorY = 0.5;
                _ = existingAccountPopup.ScaleTo(0.85, 50);
            }));

            PanGestureRecognizer existingAccountPopupPan = new PanGestureRecognizer();
            existingAccountPopupPan.PanUpdated += (view, obj) => {
                existingAccountPopup.AnchorX = 0.5;
                existingAccountPopup.AnchorY = 0.5;
                _ = existingAccountPopup.ScaleTo(0.85, 50);
            };
            existingAccountPopup.GestureRecognizers.Add(existingAccountPopupPan);

            appStorePopup.GestureRecognizers.Add(new TapGestureRecognizer((view, obj) => {
                appStorePopup.AnchorX = 0.5;
                appStorePopup.AnchorY = 0.5;
                _ = appStorePopup.ScaleTo(0.85, 50);
            }));

            PanGestureRecognizer appStorePopupPan = new PanGestureRecognizer();
            appStorePopupPan.PanUpdated += (view, obj) => {
                appStorePopup.AnchorX = 0.5;
                appStorePopup.AnchorY = 0.5;
                _ = appStorePopup.ScaleTo(0.85, 50);
            };
            appStorePopup.GestureRecognizers.Add(appStorePopupPan);

            MessagingCenter.Subscribe<NoticePopup>(this, "KeyboardHide", (sender) => {
                _ = scrollview.ScaleTo(1, StartPage.animationDuration, Easing.CubicInOut);
            });
            MessagingCenter.Subscribe<CameraPage>(this, "KeyboardHide", (sender) => {
                _ = scrollview.ScaleTo(1, StartPage.animationDuration, Easing.CubicInOut);
            });

            MessagingCenter.Subscribe<CameraPage>(this, "KeyboardShow", (sender) => {
                _ = scrollview.ScaleTo(0.3, StartPage.animationDuration, Easing.CubicInOut);
            });

            MessagingCenter.Subscribe<NoticePopup>(this, "KeyboardShow", (sender) => {
                _ = scrollview.ScaleTo(0.3, StartPage.animationDuration, Easing.CubicInOut);
            });

            if (StartPage.appStoreProductsFetchComplete) {
                if (Preferences.Get("unlimited-purchased", false)) {
                    AwsManager.unlimited = true;
                    appStoreLabel.Text = "Unlimited plan successfully purchased!";
                    appStoreSpinner.IsEnabled = false;
                    buyButton.IsEnabled = false;
                    restoreButton.IsEnabled = false;
                    appStorePopup.IsVisible = true;
                }
            }

            this.Appearing += OnToolsPageAppearing;

            this.Disappearing += delegate {
                if (imperialButton.BackgroundColor == StartPage.pressedButtonColor) {
                    StartPage.upcUnderstockFilterApplied = "Imperial";
                } else {
                    StartPage.upcUnderstockFilterApplied = "Metric";
                }
            };
        }

        async void OnToolsPageAppearing(object sender, EventArgs e) {
            _ = StartPage.ShowSnackbar("- Choose between Metric or Imperial systems to use when specifying the # of units of a QR code item which defines it has Fixed Amount of a Unit.\n\n- Hide specific pages from the lower toolbar");

            overwriteLocalButton.BorderWidth = 0;
            overwriteCloudButton.BorderWidth = 0;

            upgradePopupShowing = false;
            syncConflictPopupShowing = false;

            string notificationsStatusMessage = "Notifications Inactive";
            notificationsStatusLabel.TextColor = Color.Red;

            if (AwsManager.notificationsEnabled) {
                notificationsStatusMessage = "Notifications Active";
                notificationsStatusLabel.TextColor = Color.Black;
            }

            notificationsStatusLabel.Text = notificationsStatusMessage;

            if (StartPage.appStoreProductsFetchComplete) {
                if (Preferences.Get("unlimited-purchased", false)) {
                    AwsManager.unlimited = true;
                    appStoreLabel.Text = "Unlimited plan already purchased!";
                    appStoreSpinner.IsEnabled = false;
                    buyButton.IsEnabled = false;
                    restoreButton.IsEnabled = false;
                    appStorePopup.IsVisible = true;
                } else {
                    AwsManager.unlimited = false;
                    appStorePopup.IsVisible = false;
                    buyButton.IsEnabled = true;
                    restoreButton.IsEnabled = true;
                }
            } else {
                AwsManager.unlimited = false;
            }

            metricButton.BindingContext = "Metric";
            imperialButton.BindingContext = "Imperial";

            metricButton.Scale = 1;
            imperialButton.Scale = 0.8;

            if (StartPage.upcUnderstockFilterApplied == "Metric") {
                metricButton.BackgroundColor = StartPage.pressedButtonColor;
                imperialButton.BackgroundColor = StartPage.unpressedButtonColor;

                metricButton.Scale = 1;
                imperialButton.Scale = 0.8;
            } else if (StartPage.upcUnderstockFilterApplied == "Imperial") {
                imperialButton.BackgroundColor = StartPage.pressedButtonColor;
                metricButton.BackgroundColor = StartPage.unpressedButtonColor;

                imperialButton.Scale = 1;
                metricButton.Scale = 0.8;
            }
        }

        public async void OnMetricButtonClicked(object sender, EventArgs args) {
            StartPage.upcUnderstockFilterApplied = "Metric";

            metricButton.BackgroundColor = StartPage.pressedButtonColor;
            imperialButton.BackgroundColor = StartPage.unpressedButtonColor;

            _ = StartPage.ShowSnackbar("Using metric (kg, kL, m, ml, cm)");

            _ = ToolsMetricButtonClicked();
        }

        async Task ToolsMetricButtonClicked() {
            _ = metricButton.ScaleTo(0.75, 50);
            _ = imperialButton.ScaleTo(0.8, 50);

            await Task.Delay(50);

            _ = metricButton.ScaleTo(1, 50);
            _ = imperialButton.ScaleTo(0.8, 50);
        }

        public async void OnImperialButtonClicked(object sender, EventArgs args) {
            StartPage.upcUnderstockFilterApplied = "Imperial";

            imperialButton.BackgroundColor = StartPage.pressedButtonColor;
            metricButton.BackgroundColor = StartPage.unpressedButtonColor;

            _ = StartPage.ShowSnackbar("Using imperial (lbs, oz, fl oz, gal, in, ft, yd)");

            _ = ToolsImperialButtonClicked();
        }

        async Task ToolsImperialButtonClicked() {
            _ = metricButton.ScaleTo(0.8, 50);
            _ = imperialButton.ScaleTo(0.75, 50);

            await Task.Delay(50);

            _ = metricButton.ScaleTo(0.8, 50);
            _ = imperialButton.ScaleTo(1, 50);
        }

        public async void OnNotificationsToggled(object sender, EventArgs args) {
            if (!AwsManager.notificationsEnabled) {
                if (!StartPage.appStoreProductsFetchComplete || !Preferences.Get("unlimited-purchased", false)) {
                    pendingEnableNotifications = true;
                    _ = scrollview.ScaleTo(0.3, StartPage.animationDuration, Easing.CubicInOut);
                    _ = ((ToolsPage)((NavigationPage)((TabbedPage)this.Parent).Children[3]).RootPage).UpgradeButtonTapped("Notification alerts are not available with your current plan.");
                } else {
                    notificationsSpinner.IsEnabled = true;

                    notificationsStatusLabel.Text = "Enabling Notifications";
                    notificationsStatusLabel.TextColor = Color.Orange;

                    string permissionAction = "Deniedpermissions";

                    while (permissionAction == "Deniedpermissions") {
                        permissionAction = await StartPage.GetNotificationPermissionAction();
                    }

                    string notificationsStatusMessage;

                    if (permissionAction == "Requestpermissions") {
                        notificationsStatusMessage = await AwsManager.CreateNotificationsTopic();

                        if (notificationsStatusMessage == "Notifications Active") {
                            notificationsStatusLabel.TextColor = Color.Black;
                        } else {
                            noticePopup.configure("Notifications are inactive. You can try again or enable them at any time from system settings.", null, null);
                            _ = noticePopup.showModal();
                        }
                    } else if (permissionAction == "Openpermissions") {
                        notificationsStatusMessage = "Notifications Inactive";

                        noticePopup.configure("Notifications are disabled on your device. You can enable them later from device settings.", null, null);
                        _ = noticePopup.showModal();
                    } else {
                        notificationsStatusMessage = "Notifications Active";
                        notificationsStatusLabel.TextColor = Color.Black;

                        await AwsManager.CreateNotificationsTopic();
                    }

                    notificationsStatusLabel.Text = notificationsStatusMessage;
                    notificationsSpinner.IsEnabled = false;

                    if (notificationsStatusMessage != "Notifications Inactive") {
                        _ = AwsManager.CheckForNotifications(null, null);
                        _ = AwsManager.StartNotificationTimers();
                    }
                }
            } else {
                notificationsSpinner.IsEnabled = true;

                notificationsStatusLabel.Text = "Disabling Notifications";
                notificationsStatusLabel.TextColor = Color.Orange;

                await AwsManager.DeleteNotificationsTopic();

                notificationsStatusLabel.Text = "Notifications Inactive";
                notificationsStatusLabel.TextColor = Color.Red;

                notificationsSpinner.IsEnabled = false;
            }
        }

        public async void OnSyncToggled(object sender, EventArgs args) {
            Preferences.Set("is-sign-out", false);

            if (!AwsManager.syncEnabled) {
                if (!StartPage.appStoreProductsFetchComplete || !Preferences.Get("unlimited-purchased", false)) {
                    pendingEnableSync = true;
                    _ = scrollview.ScaleTo(0.3, StartPage.animationDuration, Easing.CubicInOut);
                    _ = ((ToolsPage)((NavigationPage)((TabbedPage)this.Parent).Children[3]).RootPage).UpgradeButtonTapped("Cloud sync is not available with your current plan.");
                } else {
                    try {
                        AuthFlowResponse session = await AwsManager.sharedUserPool.GetUser(syncEmail.Text).StartWithSrpAuthAsync(
                        new InitiateSrpAuthRequest() {
                            Password = syncPassword.Text
                        });

                        syncEmail.Text = "";
                        syncPassword.Text = "";

                        syncConflictPopupShowing = true;

                        AwsManager.syncEnabled = true;
                        _ = AwsManager.Sync();
                    } catch (Exception exc) {
                        if (exc.GetType() == typeof(AmazonCognitoIdentityProviderException)) {
                            CancellationTokenSource cancellationTokenSource5 = new CancellationTokenSource();
                            Action cancelRelease5 = StartPage.footer.RegisterForAnimationCompleted(() => {
                                cancellationTokenSource5.Cancel();

                                _ = StartPage.ShowSnackbar("Sync account could not be created. Check your email or password.");

                                _ = StartPage.footer.FadeTo(0.55, StartPage.animationDuration, Easing.CubicInOut);
                            });

                            _ = StartPage.footer.FadeTo(1, StartPage.animationDuration, Easing.CubicInOut);
                            try {
                                _ = Task.Delay(Convert.ToInt32(AwsManager.serverDelay)).ContinueWith(task => {
                                    _ = Device.InvokeOnMainThreadAsync(delegate {
                                        cancelRelease5();
                                    });
                                    return Task.CompletedTask;
                                }, cancellationTokenSource5.Token);
                            } catch (Exception) {
                                cancellationTokenSource5.Cancel();
                                cancelRelease5();

                                _ = StartPage.ShowSnackbar("Sync account could not be created. Check your email or password.");
                            }
                        } else if (exc.GetType() == typeof(TaskCanceledException)) {
                            CancellationTokenSource cancellationTokenSource5 = new CancellationTokenSource();
                            Action cancelRelease5 = StartPage.footer.RegisterForAnimationCompleted(() => {
                                cancellationTokenSource5.Cancel();

                                _ = StartPage.footer.FadeTo(0.55, StartPage.animationDuration, Easing.CubicInOut);
                            });

                            _ = StartPage.footer.FadeTo(1, StartPage.animationDuration, Easing.CubicInOut);
                            try {
                                _ = Task.Delay(Convert.ToInt32(AwsManager.serverDelay)).ContinueWith(task => {
                                    _ = Device.InvokeOnMainThreadAsync(delegate {
                                        cancelRelease5();
                                    });
                                    return Task.CompletedTask;
                                }, cancellationTokenSource5.Token);
                            } catch (Exception) {
                                cancellationTokenSource5.Cancel();
                                cancelRelease5();
                            }
                        }
                    }
                }
            } else {
                signInGrid.IsVisible = false;
                syncActivityIndicator.IsEnabled = true;

                syncButton.Source = "loader.png";
                await syncButton.RelRotateTo(360 * 5, 10000);
                syncButton.Rotation = 0;

                syncStatusLabel.Text = "Checking for unsynced changes";
                syncStatusLabel.TextColor = Color.Orange;

                signOutButtonsLayout.IsVisible = false;

                if (StartPage.localData == "[]") {
                    await AwsManager.SignOut();

                    signInGrid.IsVisible = true;
                } else if (StartPage.localData == AwsManager.cloudData || StartPage.currentInventoryAction == "Modified Local") {
                    DateTime timestamp = DateTime.UtcNow;

                    string syncData = "{\"Data\":[";

                    foreach (Dictionary<string, string> item in JsonConvert.DeserializeObject<List<Dictionary<string, string>>>(StartPage.localData)) {
                        syncData += "{";

                        string itemData = "";

                        foreach (KeyValuePair<string, string> entry in item) {
                            itemData += "\"" + entry.Key + "\":\"" + entry.Value + "\",";
                        }

                        if (itemData.Length > 0) {
                            itemData = itemData.Remove(itemData.Length - 1, 1);
                        }

                        syncData += itemData;

                        syncData += "},";
                    }

                    if (syncData.Length > 9) {
                        syncData = syncData.Remove(syncData.Length - 1, 1);
                    }

                    syncData += "]}";

                    await AwsManager.SaveSyncData(syncData);

                    Preferences.Set("cloud-sync-id", timestamp.ToString("yyyy-MM-ddTHH:mm:ssZ", CultureInfo.InvariantCulture));

                    Preferences.Set("last-sync-date", timestamp.Subtract(new DateTime(1970, 1, 1)).TotalSeconds.ToString());

                    lastSyncLabel.Text = "Last sync: " + StartPage.GetElapsedTime(long.Parse(Preferences.Get("last-sync-date", "0")));

                    syncStatusLabel.Text = "Sync Active";
                    syncStatusLabel.TextColor = Color.Black;

                    syncActionsLayout.IsVisible = true;
                    signOutButtonsLayout.IsVisible = true;
                    syncActivityIndicator.IsEnabled = false;
                } else {
                    StartPage.syncAccountExistedBefore = true;

                    syncStatusLabel.Text = "A sync conflict has been detected";
                    syncStatusLabel.TextColor = Color.Red;

                    syncActionsLayout.IsVisible = false;

                    noticePopup.configure("The data in your local inventory does not match the data in your sync account from another device.\n\nTo resolve the conflict, use the buttons next to the items below to select which version you would like to keep (you can reverse your choice later from the Tools page).", null, null);
                    noticePopup.show();

                    _ = existingAccountPopup.FadeTo(1, StartPage.animationDuration, Easing.CubicInOut);
                    existingAccountPopup.IsVisible = true;
                }
            }
        }

        public async void OnBuyButtonClicked(object sender, EventArgs args) {
            await Task.Run(() => DependencyService.Get<IAppStoreInfoManager>().FetchProductsFromAppStore());

            if (Connectivity.NetworkAccess == NetworkAccess.Internet) {
                if (Preferences.Get("app-installed-date", "0") == "0" || StartPage.appStoreProducts.Length == 0) {
                    _ = ((ToolsPage)((NavigationPage)((TabbedPage)this.Parent).Children[3]).RootPage).UpgradeButtonTapped("Unlimited is not available with this purchase method.");
                } else {
                    BuyButtonTapped();
                }
            } else {
                noticePopup.configure("Please enable your Internet and try again.", null, null);
                noticePopup.show();
            }
        }

        public async void RestoreButtonTapped(object sender, EventArgs args) {
            purchasePopup.IsVisible = false;

            if (DeviceInfo.Platform == DevicePlatform.iOS) {
                appStoreLabel.Text = "Communicating with App Store...";
            } else {
                appStoreLabel.Text = "Communicating with Google Play...";
            }

            appStoreSpinner.IsEnabled = true;
            appStorePopup.IsVisible = true;

            if (Connectivity.NetworkAccess == NetworkAccess.Internet) {
                int restoreResult = await StartPage.RestoreItems();

                if (restoreResult == 1) {
                    Preferences.Set("unlimited-purchased", true);

                    appStoreSpinner.IsEnabled = false;
                    appStorePopup.IsVisible = false;

                    noticePopup.configure("Your purchase of Unlimited was restored successfully!", null, null);
                    _ = await noticePopup.showModal();

                    if (pendingEnableNotifications) {
                        pendingEnableNotifications = false;
                        OnNotificationsToggled(null, null);
                    }

                    if (pendingEnableSync) {
                        pendingEnableSync = false;
                        OnSyncToggled(null, null);
                    }

                    MessagingCenter.Send(new UnlimitedPurchasedMessage(), "UnlimitedPurchasedMessage");
                } else {
                    if (DeviceInfo.Platform == DevicePlatform.iOS) {
                        appStoreLabel.Text = "You do not have a purchase history with Inventory Wolf to restore.";
                        appStoreSpinner.IsEnabled = false;
                    } else {
                        appStorePopup.IsVisible = false;
                        noticePopup.configure("You do not have a purchase history with Inventory Wolf to restore.", null, null);
                        noticePopup.show();
                    }
                }
            } else {
                pendingEnableNotifications = false;
                pendingEnableSync = false;

                appStoreSpinner.IsEnabled = false;
                appStorePopup.IsVisible = false;

                noticePopup.configure("Please enable your Internet and try again.", null, null);
                noticePopup.show();
            }
        }

        public async void OnEmailCheckChanged(object sender, EventArgs args) {
            if (syncEmail.Text != null) {
                if (syncEmail.Text.Length > 0 && !syncEmail.Text.Contains("@") && signInGrid.IsVisible) {
                    syncStatusLabel.Text = "[Email must contain @ symbol]";
                    syncStatusLabel.TextColor = Color.Red;

                    signInButton.IsEnabled = false;
                    forgotPasswordButton.IsEnabled = false;
                } else {
                    syncStatusLabel.Text = "";

                    signInButton.IsEnabled = true;
                    forgotPasswordButton.IsEnabled = true;
                }
            }
        }

        public async void OnSignInButtonClicked(object sender, EventArgs args) {
            Preferences.Set("is-sign-out", false);

            signInGrid.IsVisible = false;
            syncActivityIndicator.IsEnabled = true;

            syncButton.Source = "loader.png";
            await syncButton.RelRotateTo(360 * 5, 10000);
            syncButton.Rotation = 0;

            syncStatusLabel.Text = "Checking for unsynced changes";
            syncStatusLabel.TextColor = Color.Orange;

            signOutButtonsLayout.IsVisible = false;

            try {
                AuthFlowResponse session = await AwsManager.sharedUserPool.GetUser(syncEmail.Text).StartWithSrpAuthAsync(
                new InitiateSrpAuthRequest() {
                    Password = syncPassword.Text
                });

                syncEmail.Text = "";
                syncPassword.Text = "";

                AwsManager.syncEnabled = true;

                if (StartPage.localData == "[]") {
                    await AwsManager.GetSyncData();

                    StartPage.syncAccountExistedBefore = true;

                    await AwsManager.SaveLocalData(AwsManager.cloudData);
                    StartPage.localData = AwsManager.cloudData;
                    StartPage.currentInventoryAction = "App Opened or Search Deactivated";

                    AwsManager.StartSyncTimers();

                    lastSyncLabel.Text = "Last sync: " + StartPage.GetElapsedTime(long.Parse(Preferences.Get("last-sync-date", "0")));

                    syncStatusLabel.Text = "Sync Active";
                    syncStatusLabel.TextColor = Color.Black;

                    syncActionsLayout.IsVisible = true;
                    signOutButtonsLayout.IsVisible = true;
                    syncActivityIndicator.IsEnabled = false;
                } else if (StartPage.localData == AwsManager.cloudData || StartPage.currentInventoryAction == "Modified Local") {
                    StartPage.syncAccountExistedBefore = true;

                    DateTime timestamp = DateTime.UtcNow;

                    string syncData = "{\"Data\":[";

                    foreach (Dictionary<string, string> item in JsonConvert.DeserializeObject<List<Dictionary<string, string>>>(StartPage.localData)) {
                        syncData += "{";

                        string itemData = "";

                        foreach (KeyValuePair<string, string> entry in item) {
                            itemData += "\"" + entry.Key + "\":\"" + entry.Value + "\",";
                        }

                        if (itemData.Length > 0) {
                            itemData = itemData.Remove(itemData.Length - 1, 1);
                        }

                        syncData += itemData;

                        syncData += "},";
                    }

                    if (syncData.Length > 9) {
                        syncData = syncData.Remove(syncData.Length - 1, 1);
                    }

                    syncData += "]}";

                    await AwsManager.SaveSyncData(syncData);

                    Preferences.Set("cloud-sync-id", timestamp.ToString("yyyy-MM-ddTHH:mm:ssZ", CultureInfo.InvariantCulture));

                    Preferences.Set("last-sync-date", timestamp.Subtract(new DateTime(1970, 1, 1)).TotalSeconds.ToString());

                    StartPage.currentInventoryAction = "App Opened or Search Deactivated";

                    AwsManager.StartSyncTimers();

                    lastSyncLabel.Text = "Last sync: " + StartPage.GetElapsedTime(long.Parse(Preferences.Get("last-sync-date", "0")));

                    syncStatusLabel.Text = "Sync Active";
                    syncStatusLabel.TextColor = Color.Black;

                    syncActionsLayout.IsVisible = true;
                    signOutButtonsLayout.IsVisible = true;
                    syncActivityIndicator.IsEnabled = false;
                } else {
                    StartPage.syncAccountExistedBefore = true;

                    syncStatusLabel.Text = "A sync conflict has been detected";
                    syncStatusLabel.TextColor = Color.Red;

                    syncActionsLayout.IsVisible = false;

                    noticePopup.configure("The data in your local inventory does not match the data in your sync account from another device.\n\nTo resolve the conflict, use the buttons next to the items below to select which version you would like to keep (you can reverse your choice later from the Tools page).", null, null);
                    noticePopup.show();

                    _ = existingAccountPopup.FadeTo(1, StartPage.animationDuration, Easing.CubicInOut);
                    existingAccountPopup.IsVisible = true;
                }
            } catch (Exception exc) {
                if (exc.GetType() == typeof(AmazonCognitoIdentityProviderException)) {
                    CancellationTokenSource cancellationTokenSource5 = new CancellationTokenSource();
                    Action cancelRelease5 = StartPage.footer.RegisterForAnimationCompleted(() => {
                        cancellationTokenSource5.Cancel();

                        _ = StartPage.ShowSnackbar("Sync account could not be created. Check your email or password.");

                        _ = StartPage.footer.FadeTo(0.55, StartPage.animationDuration, Easing.CubicInOut);
                    });

                    _ = StartPage.footer.FadeTo(1, StartPage.animationDuration, Easing.CubicInOut);
                    try {
                        _ = Task.Delay(Convert.ToInt32(AwsManager.serverDelay)).ContinueWith(task => {
                            _ = Device.InvokeOnMainThreadAsync(delegate {
                                cancelRelease5();
                            });
                            return Task.CompletedTask;
                        }, cancellationTokenSource5.Token);
                    } catch (Exception) {
                        cancellationTokenSource5.Cancel();
                        cancelRelease5();

                        _ = StartPage.ShowSnackbar("Sync account could not be created. Check your email or password.");
                    }
                } else if (exc.GetType() == typeof(TaskCanceledException)) {
                    CancellationTokenSource cancellationTokenSource5 = new CancellationTokenSource();
                    Action cancelRelease5 = StartPage.footer.RegisterForAnimationCompleted(() => {
                        cancellationTokenSource5.Cancel();

                        _ = StartPage.footer.FadeTo(0.55, StartPage.animationDuration, Easing.CubicInOut);
                    });

                    _ = StartPage.footer.FadeTo(1, StartPage.animationDuration, Easing.CubicInOut);
                    try {
                        _ = Task.Delay(Convert.ToInt32(AwsManager.serverDelay)).ContinueWith(task => {
                            _ = Device.InvokeOnMainThreadAsync(delegate {
                                cancelRelease5();
                            });
                            return Task.CompletedTask;
                        }, cancellationTokenSource5.Token);
                    } catch (Exception) {
                        cancellationTokenSource5.Cancel();
                        cancelRelease5();
                    }
                }
            }
        }

        public async void OnOverwriteLocalButtonClick(object sender, EventArgs args) {
            existingAccountPopup.IsVisible = false;

            overwriteLocalButton.BorderWidth = 0;
            overwriteCloudButton.BorderWidth = 0;

            syncActivityIndicator.IsEnabled = true;

            syncButton.Source = "loader.png";
            await syncButton.RelRotateTo(360 * 5, 10000);
            syncButton.Rotation = 0;

            syncStatusLabel.Text = "Syncing";
            syncStatusLabel.TextColor = Color.Orange;

            StartPage.syncAccountExistedBefore = true;

            DateTime timestamp = DateTime.UtcNow;

            string syncData = "{\"Data\":[";

            foreach (Dictionary<string, string> item in JsonConvert.DeserializeObject<List<Dictionary<string, string>>>(StartPage.localData)) {
                syncData += "{";

                string itemData = "";

                foreach (KeyValuePair<string, string> entry in item) {
                    itemData += "\"" + entry.Key + "\":\"" + entry.Value + "\",";
                }

                if (itemData.Length > 0) {
                    itemData = itemData.Remove(itemData.Length - 1, 1);
                }

                syncData += itemData;

                syncData += "},";
            }

            if (syncData.Length > 9) {
                syncData = syncData.Remove(syncData.Length - 1, 1);
            }

            syncData += "]}";

            await AwsManager.SaveSyncData(syncData);

            Preferences.Set("cloud-sync-id", timestamp.ToString("yyyy-MM-ddTHH:mm:ssZ", CultureInfo.InvariantCulture));

            Preferences.Set("last-sync-date", timestamp.Subtract(new DateTime(1970, 1, 1)).TotalSeconds.ToString());

            AwsManager.StartSyncTimers();

            syncStatusLabel.Text = "Sync Active";
            syncStatusLabel.TextColor = Color.Black;

            lastSyncLabel.Text = "Last sync: " + StartPage.GetElapsedTime(long.Parse(Preferences.Get("last-sync-date", "0")));

            syncActionsLayout.IsVisible = true;
            syncActivityIndicator.IsEnabled = false;

            signOutButtonsLayout.IsVisible = true;

            _ = existingAccountPopup.FadeTo(0, StartPage.animationDuration, Easing.CubicInOut);
            existingAccountPopup.IsVisible = false;
        }

        public async void OnOverwriteCloudButtonClick(object sender, EventArgs args) {
            existingAccountPopup.IsVisible = false;

            overwriteLocalButton.BorderWidth = 0;
            overwriteCloudButton.BorderWidth = 0;

            syncActivityIndicator.IsEnabled = true;

            syncButton.Source = "loader.png";
            await syncButton.RelRotateTo(360 * 5, 10000);
            syncButton.Rotation = 0;

            syncStatusLabel.Text = "Syncing";
            syncStatusLabel.TextColor = Color.Orange;

            StartPage.syncAccountExistedBefore = true;

            await AwsManager.GetSyncData();
            await AwsManager.SaveLocalData(AwsManager.cloudData);

            StartPage.localData = AwsManager.cloudData;
            StartPage.currentInventoryAction = "App Opened or Search Deactivated";

            AwsManager.StartSyncTimers();

            syncStatusLabel.Text = "Sync Active";
            syncStatusLabel.TextColor = Color.Black;

            syncActionsLayout.IsVisible = true;
            syncActivityIndicator.IsEnabled = false;

            signOutButtonsLayout.IsVisible = true;

            _ = existingAccountPopup.FadeTo(0, StartPage.animationDuration, Easing.CubicInOut);
            existingAccountPopup.IsVisible = false;
        }

        private void OverwriteLocalPressed(System.Object sender, System.EventArgs e) {
            overwriteLocalButton.BorderWidth = 4;
            overwriteCloudButton.BorderWidth = 0;
        }

        private void OverwriteCloudPressed(System.Object sender, System.EventArgs e) {
            overwriteLocalButton.BorderWidth = 0;
            overwriteCloudButton.BorderWidth = 4;
        }

        public async void OnResetPasswordButtonPressed(object sender, EventArgs args) {
            signInButtonsLayout.IsVisible = false;

            codeEntryLabel.Text = "Check your email for a message from " + syncEmail.Text + ". Enter the verification code below and set a new password. Check your Spam folder if you do not see our messages.";

            CognitoUser user = AwsManager.sharedUserPool.GetUser(syncEmail.Text);

            await user.ForgotPasswordAsync();

            signInGrid.IsVisible = false;
            newPasswordLayout.IsVisible = true;
            codeEntryLayout.IsVisible = true;
            signOutButtonsLayout.IsVisible = true;

            verifyButtonsLayout.IsVisible = false;
            verifyPasswordButtonsLayout.IsVisible = true;
        }

        public async void OnVerifyPasswordButtonClicked(object sender, EventArgs args) {
            CognitoUser user = AwsManager.sharedUserPool.GetUser(syncEmail.Text);

            try {
                await user.ConfirmForgotPasswordAsync(verificationCodeEntry.Text, newPasswordEntry.Text);

                syncStatusLabel.Text = "[Password changed successfully]";
                syncStatusLabel.TextColor = Color.Black;

                signInButtonsLayout.IsVisible = true;
                newPasswordLayout.IsVisible = false;
                codeEntryLayout.IsVisible = false;
                verifyPasswordButtonsLayout.IsVisible = false;
                signOutButtonsLayout.IsVisible = false;
                verifyButtonsLayout.IsVisible = true;
                signInGrid.IsVisible = true;
            } catch (InvalidPasswordException) {
                syncStatusLabel.Text = "[Password must be 8-30 characters and contain at least 1 number and 1 uppercase letter]";
                syncStatusLabel.TextColor = Color.Red;

                newPasswordLayout.IsVisible = true;
                codeEntryLayout.IsVisible = true;
            } catch (CodeMismatchException) {
                syncStatusLabel.Text = "[Verification code does not match]";
                syncStatusLabel.TextColor = Color.Red;

                newPasswordLayout.IsVisible = true;
                codeEntryLayout.IsVisible = true;
            } catch (Exception) {
                syncStatusLabel.Text = "[Verification code does not match]";
                syncStatusLabel.TextColor = Color.Red;

                newPasswordLayout.IsVisible = true;
                codeEntryLayout.IsVisible = true;
            }
        }

        public async void OnCancelVerifyPasswordButtonClicked(object sender, EventArgs args) {
            signInButtonsLayout.IsVisible = true;
            newPasswordLayout.IsVisible = false;
            codeEntryLayout.IsVisible = false;
            verifyPasswordButtonsLayout.IsVisible = false;
            signOutButtonsLayout.IsVisible = false;
            verifyButtonsLayout.IsVisible = true;
            signInGrid.IsVisible = true;
        }

        public async void OnSignOutButtonClicked(object sender, EventArgs args) {
            AwsManager.syncEnabled = false;

            await AwsManager.SignOut();

            signInGrid.IsVisible = true;
        }

        void OngetBuyPopupTapped([System.Diagnostics.CodeAnalysis.SuppressMessage("Style", "IDE0060:Remove unused parameter", Justification = "<Pending>")] object sender, EventArgs e) {
            _ = ((ToolsPage)((NavigationPage)((TabbedPage)this.Parent).Children[3]).RootPage).UpgradeButtonTapped("Upgrade to Unlimited now?");
        }

        public async void OnBuyAppStorePopupTapped(object sender, EventArgs args) {
            OngetBuyPopupTapped(null, null);
        }

        async void OnCloseBuyPopupTapped(object sender, EventArgs args) {
            _ = purchasePopup.ScaleTo(1, 50);
            await Task.Delay(50);
            purchasePopup.IsVisible = false;
        }

        public bool pendingEnableNotifications = false;
        public bool pendingEnableSync = false;

        void OngetUpgradePopupTapped([System.Diagnostics.CodeAnalysis.SuppressMessage("Style", "IDE0060:Remove unused parameter", Justification = "<Pending>")] object sender, EventArgs e) {
            pendingEnableNotifications = false;
            pendingEnableSync = false;

            _ = scrollview.ScaleTo(0.3, StartPage.animationDuration, Easing.CubicInOut);

            _ = ((ToolsPage)((NavigationPage)((TabbedPage)this.Parent).Children[3]).RootPage).UpgradeButtonTapped("Dismiss popup?");
        }

        public async void OnUpgradeAppStorePopupTapped(object sender, EventArgs args) {
            OngetUpgradePopupTapped(null, null);
        }

        async void OnCloseUpgradePopupTapped(object sender, EventArgs args) {
            syncAccountAlreadyExistsPopup.IsVisible = false;

            scrollview.Scale = 1;

            pendingEnableNotifications = false;
            pendingEnableSync = false;
        }

        async void OnWillContinueAppStoreUpgradePopupTapped(object sender, EventArgs args) {
            _ = deleteSyncAccountPopup.ScaleTo(1, 50);
            await Task.Delay(50);
            deleteSyncAccountPopup.IsVisible = false;
        }

        async void OnYesContinueAppStoreUpgradePopupTapped(object sender, EventArgs args) {
            _ = deleteSyncAccountPopup.ScaleTo(1, 50);
            await Task.Delay(50);
            deleteSyncAccountPopup.IsVisible = false;

            OngetUpgradePopupTapped(null, null);
        }
    }
}

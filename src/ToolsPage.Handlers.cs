/*
 * Handles the tools page's user actions: signing in to, out of and deleting a sync account through
 * a Cognito user pool, recovering its password, choosing units, opening editor pages, switching
 * expiry notifications, and buying or restoring the unlimited upgrade. Network and Cognito calls
 * run inside Task.Run, while the awaiting handler updates the UI controls around them. Outcomes go
 * to SyncUtils.RunFSM as a numeric argument. Handlers share state through SyncUtils.CurrentState
 * (email, password, tokens) and the page fields existingAccountHandling,
 * pendingEnableNotifications and pendingEnableSync. The pending flags record a feature request
 * that needs the upgrade, and each purchase attempt replays or clears them.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Threading.Tasks;
using System.Timers;
using Amazon.CognitoIdentityProvider.Model;
using Amazon.Runtime;
using CsvHelper;
using Xamarin.Essentials;
using Xamarin.Forms;
using Xamarin.Forms.Xaml;
using System.Collections.Generic;

namespace Inventory
{
    public partial class ToolsPage : ContentPage
    {
        /// <summary>
        /// Validates email and password, signs in with SRP and stores the ID and access tokens in
        /// SyncUtils.CurrentState. If the cloud already holds data it shows the existing-account
        /// choice popup; otherwise it runs the state machine. OnNewSyncPasswordClicked also calls
        /// it with null arguments after a confirmed reset, so nothing here reads sender or e.
        /// </summary>
        async void OnSyncSignInClicked(object sender, EventArgs e)
        {
            Debug.WriteLine("ToolsPage.OnSyncSignInClicked");
            // Returns early when the connectivity check fails, before any entry text or shared
            // state is changed.
            if(!internetCheckWithNotice())
            {
                return;
            }

            // validateEmail returns null for an unusable address. Any other result, which may
            // differ from the typed text, is written back to the entry and later stored in
            // CurrentState.
            string validatedEmail = validateEmail(syncEmail.Text);
            if(validatedEmail == null)
            {
                noticePopup.configure("Email must be a valid email address.");
                noticePopup.show();
                return;
            }
            syncEmail.Text = validatedEmail;

            // An invalid password opens the password-rules notice by reusing the info button
            // handler.
            if(!passwordValid(syncPassword.Text))
            {
                OnPasswordInfoClicked(null, null);
                return;
            }

            // The (true, false, true) pattern is passed before each request in this file. The
            // (true, true, false) pattern restores the layout after failures.
            toggleSignInLayout(true, false, true);
            syncStatusLabel.Text = "Signing in...";

            // Both locals are written inside the Task.Run lambda and read after it. If a step
            // throws before the token is read, they keep null and false and control reaches the
            // RunFSM(7) branch. If CloudDataExists throws after the token is stored, the RunFSM(5)
            // branch runs instead.
            string userPoolToken = null;
            bool cloudDataExists = false;
            try
            {
                await Task.Run(async () =>
                {
                    // Credentials enter the shared state before authentication, so they remain set
                    // even when sign-in fails.
                    SyncUtils.CurrentState.Email = validatedEmail;
                    SyncUtils.CurrentState.Password = syncPassword.Text;
                    // The pool client ID passed here is the same one used by the password reset
                    // requests further down.
                    var user = new Amazon.Extensions.CognitoAuthentication.CognitoUser(SyncUtils.CurrentState.Email, "YOUR_USER_POOL_CLIENT_ID", AWSUtils.SyncUserPool, AWSUtils.IdentityClientProvider);
                    
                    Debug.WriteLine("\tStartWithSrpAuthAsync");
                    // SRP sends a proof derived from the password rather than the password itself.
                    // ConfigureAwait(false) lets the continuation resume on a pool thread.
                    Amazon.Extensions.CognitoAuthentication.AuthFlowResponse r = await user.StartWithSrpAuthAsync(new Amazon.Extensions.CognitoAuthentication.InitiateSrpAuthRequest()
                    {
                        Password = SyncUtils.CurrentState.Password
                    }).ConfigureAwait(false);
                    Debug.WriteLine("\tStartWithSrpAuthAsync success");

                    // The ID token is stored globally and also copied to the local, which chooses
                    // the RunFSM branch after the try block.
                    userPoolToken = r.AuthenticationResult.IdToken;
                    SyncUtils.CurrentState.Token = userPoolToken;

                    string accessToken = r.AuthenticationResult.AccessToken;
                    SyncUtils.CurrentState.AccessToken = accessToken;

                    // Runs only after authentication succeeded, so a failed sign-in leaves the
                    // previous serial and cached sync credentials as they were.
                    SyncUtils.CurrentState.LocalSerial = -1;
                    AWSUtils.ClearSyncCredentials();

                    // The lambda returns nothing, so the answer is copied out through the captured
                    // local.
                    bool ce = await SyncUtils.CloudDataExists().ConfigureAwait(false);
                    cloudDataExists = ce;
                });
            }
            catch (Amazon.CognitoIdentityProvider.Model.NotAuthorizedException)
            {
                // Cognito's NotAuthorizedException is a service exception, so this handler must
                // come before the AmazonServiceException one. Otherwise wrong credentials would
                // show an error code instead of this message.
                noticePopup.configure("Incorrect email or password.");
                noticePopup.show();
            }
            catch (Amazon.Runtime.AmazonServiceException ex)
            {
                Debug.WriteLine("ToolsPage.OnSyncSignInClicked client error: " + ex.Message);
                // Shows the service's ErrorCode tagged code 53, while the full message goes only
                // to the debug log.
                noticePopup.configure(ex.ErrorCode + " (code 53)");
                noticePopup.show();
            }
            catch (Amazon.Runtime.AmazonClientException ex)
            {
                Debug.WriteLine("ToolsPage.OnSyncSignInClicked service error: " + ex.Message);
                // Client-side failures, such as a request that never reached the service, get a
                // generic message tagged code 54.
                noticePopup.configure("Service unavailable (code 54)");
                noticePopup.show();
            }
            catch (Exception ex)
            {
                // Any other failure shows its raw message tagged code 55. No catch block returns,
                // so execution continues below with whatever values the locals hold.
                noticePopup.configure(ex.Message + " (code 55)");
                noticePopup.show();
            }

            // If cloud data already exists for existing account, require user
            // choice as to what to do.
            if (cloudDataExists)
            {
                // Preselects overwrite-local as the popup's default choice before showing it. It
                // returns without running the state machine; OnExecuteExistingClicked carries on
                // from here.
                OnOverwriteLocalClicked(null, null);
                existingAccountPopup.IsVisible = true;
                return;
            }
            else
            {
                // With no cloud data, a non-empty ID token runs the state machine with 5; a null
                // or empty token runs it with 7.
                await Task.Run(async () =>
                {
                    if (userPoolToken != null && userPoolToken.Length > 0)
                    {
                        await SyncUtils.RunFSM(5);
                    }
                    else
                    {
                        await SyncUtils.RunFSM(7);
                    }
                });
                return;
            }
        }

        /// <summary>
        /// Forms a radio pair with OnOverwriteCloudClicked. Each sets both images so exactly one
        /// shows checked, and stores the choice in existingAccountHandling (0 here, 1 there). Dark
        /// theme picks the "_white" image variants.
        /// </summary>
        void OnOverwriteLocalClicked(object sender, EventArgs e)
        {
            string suffix = "";
            if(App.Instance.osAppTheme == OSAppTheme.Dark)
            {
                suffix = "_white";
            }
            overwriteLocalButton.Source = "ic_radio_button_checked" + suffix + ".png";
            overwriteCloudButton.Source = "ic_radio_button_unchecked" + suffix + ".png";
            existingAccountHandling = 0;
        }

        void OnOverwriteCloudClicked(object sender, EventArgs e)
        {
            string suffix = "";
            if (App.Instance.osAppTheme == OSAppTheme.Dark)
            {
                suffix = "_white";
            }
            overwriteLocalButton.Source = "ic_radio_button_unchecked" + suffix + ".png";
            overwriteCloudButton.Source = "ic_radio_button_checked" + suffix + ".png";
            existingAccountHandling = 1;
        }

        /// <summary>
        /// Applies the popup choice. A value of 0 runs the state machine with 5, the same value a
        /// fresh account gets; any other value runs it with 6.
        /// </summary>
        async void OnExecuteExistingClicked(object sender, EventArgs e)
        {
            syncStatusLabel.Text = "Syncing...";
            existingAccountPopup.IsVisible = false;
            await Task.Run(async () =>
            {
                if(existingAccountHandling == 0)
                {
                    await SyncUtils.RunFSM(5);
                }
                else
                {
                    await SyncUtils.RunFSM(6);
                }
            });
        }

        /// <summary>
        /// Declining the choice hides the popup and goes through the normal sign-out path, which
        /// also clears the password entry.
        /// </summary>
        void OnCancelExistingClicked(object sender, EventArgs e)
        {
            existingAccountPopup.IsVisible = false;
            OnSyncSignOutClicked(null, null);
        }

        /// <summary>
        /// Clears the password entry, sets the sign-out layout to its busy pattern and runs the
        /// state machine with 8. The cancel, delete and reset flows call it with null arguments. It
        /// does nothing when the connectivity check fails.
        /// </summary>
        async void OnSyncSignOutClicked(object sender, EventArgs e)
        {
            if (!internetCheckWithNotice())
            {
                return;
            }

            syncPassword.Text = "";

            toggleSignOutLayout(true, false, true);
            await Task.Run(async() =>
            {
                await SyncUtils.RunFSM(8).ConfigureAwait(false);
            });
        }

        /// <summary>
        /// Only fills in and shows the confirmation popup; the deletion happens in
        /// OnYesDeleteSyncAccountClicked. The email shown is read from CurrentState when the popup
        /// opens.
        /// </summary>
        void OnDeleteSyncAccountClicked(object sender, EventArgs e)
        {
            if (!internetCheckWithNotice())
            {
                return;
            }
            deleteSyncAccountPopupLabel.Text = "The account's inventory data will be deleted from our servers, but not from any devices synced with the account.\n\nAre you sure you want to delete the " + SyncUtils.CurrentState.Email + " account?";
            deleteSyncAccountPopup.IsVisible = true;
        }

        /// <summary>
        /// Deletes in two steps: SyncUtils.DeleteAccount first, then the Cognito user with the
        /// access token saved at sign-in. The second step runs only when the first reports success.
        /// The tuple holds a success flag and the message shown on failure.
        /// </summary>
        async void OnYesDeleteSyncAccountClicked(object sender, EventArgs e)
        {
            deleteSyncAccountPopup.IsVisible = false;
            if (!internetCheckWithNotice())
            {
                return;
            }

            toggleSignOutLayout(true, false, true);
            // Starts as a failure with an empty message. DeleteAccount's result replaces it, and
            // an exception replaces that with a failure tagged code 56. If DeleteAccount succeeds
            // but DeleteUserAsync throws, the catch overwrites the success, so a failure is
            // reported.
            Tuple<bool, string> result = Tuple.Create(false, "");
            try
            {
                await Task.Run(async () =>
                {
                    result = await SyncUtils.DeleteAccount();
                    if (result.Item1)
                    {
                        await AWSUtils.IdentityClientProvider.DeleteUserAsync(new DeleteUserRequest()
                        {
                            AccessToken = SyncUtils.CurrentState.AccessToken
                        });
                        Debug.WriteLine("DeleteUserAsync success");
                    }
                });
            }
            catch (Exception ex)
            {
                result = Tuple.Create(false, "Account deletion error. Please contact support@helpdesk.example to resolve.\n(" + ex.Message + " code 56)");
            }

            if (result.Item1)
            {
                // OnSyncSignOutClicked is not awaited, so the notice appears while sign-out is
                // still running.
                OnSyncSignOutClicked(null, null);
                noticePopup.configure("Account deleted.");
                noticePopup.show();
            }
            else
            {
                // A failure whose message contains "(code 41" still signs the user out. Every
                // other failure restores the sign-out layout and keeps the session.
                if (result.Item2.Contains("(code 41"))
                {
                    OnSyncSignOutClicked(null, null);
                }
                else
                {
                    toggleSignOutLayout(true, true, false);
                }
                noticePopup.configure(result.Item2);
                noticePopup.show();
            }
        }

        void OnCancelDeleteSyncAccountClicked(object sender, EventArgs e)
        {
            deleteSyncAccountPopup.IsVisible = false;
        }

        /// <summary>
        /// Starts password recovery: validates the email, asks Cognito to send a verification code,
        /// marks CurrentState as awaiting it and runs the state machine with 4. Any exception
        /// restores the new-password layout and shows the message tagged code 57.
        /// </summary>
        async void OnForgotSyncPasswordClicked(object sender, EventArgs e)
        {
            if (!internetCheckWithNotice())
            {
                return;
            }

            string validatedEmail = validateEmail(syncEmail.Text);
            if (validatedEmail == null)
            {
                noticePopup.configure("Valid email required to recover password.");
                noticePopup.show();
                return;
            }
            syncEmail.Text = validatedEmail;

            toggleNewPasswordLayout(true, false, true);
            try
            {
                await Task.Run(async () =>
                {
                    SyncUtils.CurrentState.Email = validatedEmail;
                    await AWSUtils.IdentityClientProvider.ForgotPasswordAsync(new ForgotPasswordRequest()
                    {
                        ClientId = "YOUR_USER_POOL_CLIENT_ID",
                        Username = SyncUtils.CurrentState.Email
                    });
                    Debug.WriteLine("ForgotPasswordRequest success");
                });

                // Reached only when ForgotPasswordAsync returned normally, because an exception
                // jumps to the catch block.
                noticePopup.configure("An new password verification code will be sent to " + SyncUtils.CurrentState.Email + " shortly.\n\nPlease check your email in a few minutes.");
                noticePopup.show();

                // OnNewSyncPasswordClicked clears this flag only once the reset is confirmed.
                SyncUtils.CurrentState.AwaitingNewPasswordCode = true;
                await SyncUtils.RunFSM(4);
            }
            catch(Exception ex)
            {
                toggleNewPasswordLayout(true, true, false);
                noticePopup.configure(ex.Message + " (code 57)");
                noticePopup.show();
            }
        }

        /// <summary>
        /// Confirms the reset with the emailed code and new password, then signs in by calling
        /// OnSyncSignInClicked. The username comes from CurrentState, set by
        /// OnForgotSyncPasswordClicked, not from the email entry.
        /// </summary>
        async void OnNewSyncPasswordClicked(object sender, EventArgs e)
        {
            if (!internetCheckWithNotice())
            {
                return;
            }

            if (!passwordValid(newPasswordEntry.Text))
            {
                OnPasswordInfoClicked(null, null);
                return;
            }

            // Whitespace is trimmed first, so a code made only of spaces counts as empty.
            string verificationCode = verificationCodeEntry.Text.Trim();
            if (verificationCode.Length < 1)
            {
                noticePopup.configure("Please enter the verification code sent to " + SyncUtils.CurrentState.Email + ".");
                noticePopup.show();
                return;
            }

            // Sign-in waits until after the try block, so it runs only when no exception was
            // caught.
            bool success = false;

            toggleNewPasswordLayout(true, false, true);
            try
            {
                await Task.Run(async () =>
                {
                    await AWSUtils.IdentityClientProvider.ConfirmForgotPasswordAsync(new ConfirmForgotPasswordRequest()
                    {
                        ClientId = "YOUR_USER_POOL_CLIENT_ID",
                        Username = SyncUtils.CurrentState.Email,
                        Password = newPasswordEntry.Text,
                        ConfirmationCode = verificationCode
                    });
                    Debug.WriteLine("ConfirmForgotPasswordAsync success");
                });

                success = true;
                SyncUtils.CurrentState.AwaitingNewPasswordCode = false;

                verificationCodeEntry.Text = "";
                // The new password goes into the sign-in entry as well, because
                // OnSyncSignInClicked reads and validates syncPassword.Text.
                SyncUtils.CurrentState.Password = newPasswordEntry.Text;
                syncPassword.Text = newPasswordEntry.Text;
            }
            catch (CodeMismatchException)
            {
                // A wrong code restores the layout for another attempt. AwaitingNewPasswordCode
                // stays true, so the reset remains pending.
                toggleNewPasswordLayout(true, true, false);

                noticePopup.configure("Invalid verification code, please try again.");
                noticePopup.show();
            }
            catch (Exception ex)
            {
                toggleNewPasswordLayout(true, true, false);

                noticePopup.configure(ex.Message + " (code 58)");
                noticePopup.show();
            }

            if (success)
            {
                OnSyncSignInClicked(null, null);
            }
        }

        /// <summary>
        /// Abandons a reset by clearing the password, then runs the state machine with 1 and then
        /// 0, in that order. These calls are awaited directly, not through Task.Run.
        /// </summary>
        async void OnCancelPasswordResetClicked(object sender, EventArgs e)
        {
            syncPassword.Text = "";
            await SyncUtils.RunFSM(1);
            await SyncUtils.RunFSM(0);
        }

        /// <summary>
        /// Marks imperial in the radio pair and stores false under "metric"; chooseMetric mirrors
        /// it with true. Both only set state; the click handlers add the database copy and the
        /// notice.
        /// </summary>
        void chooseImperial()
        {
            string suffix = "";
            if (App.Instance.osAppTheme == OSAppTheme.Dark)
            {
                suffix = "_white";
            }
            imperialButton.Source = "ic_radio_button_checked" + suffix + ".png";
            metricButton.Source = "ic_radio_button_unchecked" + suffix + ".png";
            Preferences.Set("metric", false);
        }

        void chooseMetric()
        {
            string suffix = "";
            if (App.Instance.osAppTheme == OSAppTheme.Dark)
            {
                suffix = "_white";
            }
            imperialButton.Source = "ic_radio_button_unchecked" + suffix + ".png";
            metricButton.Source = "ic_radio_button_checked" + suffix + ".png";
            Preferences.Set("metric", true);
        }

        void OnImperialClicked(object sender, EventArgs e)
        {
            chooseImperial();
            unitsToggled();
        }

        void OnMetricClicked(object sender, EventArgs e)
        {
            chooseMetric();
            unitsToggled();
        }

        /// <summary>
        /// After either unit choice, copies the bundled ItemsReference.db3 again through the
        /// platform file helper. The notice says stored items keep their units.
        /// </summary>
        void unitsToggled()
        {
            DependencyService.Get<IFileHelper>().CopyDatabaseFromBundle("ItemsReference.db3");
            noticePopup.configure("Note: Existing item units will not change; only new items will be affected.");
            noticePopup.show();
        }

        /// <summary>
        /// Maps a flag to a checkbox image, adding "_white" in dark theme. For example, true in
        /// dark theme gives "ic_check_box_checked_white.png".
        /// </summary>
        string checkboxSourceForChoice(bool choice)
        {
            string suffix = "";
            if (App.Instance.osAppTheme == OSAppTheme.Dark)
            {
                suffix = "_white";
            }
            if (choice)
            {
                return "ic_check_box_checked" + suffix + ".png";
            }
            else
            {
                return "ic_check_box_unchecked" + suffix + ".png";
            }
        }

        /// <summary>
        /// Each editor handler pushes a new page instance; the navigation task is not awaited.
        /// </summary>
        public void OnCategoryEditorClicked(object sender, EventArgs eventArgs)
        {
            Navigation.PushAsync(new CategoryEditorPage());
        }

        public void OnCacheEditorClicked(object sender, EventArgs eventArgs)
        {
            Navigation.PushAsync(new CacheEditorPage());
        }

        public void OnUnitEditorClicked(object sender, EventArgs eventArgs)
        {
            Navigation.PushAsync(new UnitEditorPage());
        }

        void OnNotificationsInfoClicked(object sender, EventArgs e)
        {
            // The 30-day default stated here matches the fallback used for
            // "expiry-notifications-days" below.
            noticePopup.configure(@"Expiring items notifications sends notifications to this device a number of days before items expire.

You can configure how soon before the item expires to receive a notification. The default is 30 days.

See support.helpdesk.example for more information.");
            noticePopup.show();
        }

        /// <summary>
        /// Branches on notificationsOn, not on the control's state. When off, enabling needs the
        /// "unlimited-purchased" preference; otherwise the purchase popup opens and
        /// pendingEnableNotifications remembers the request. When on, notifications are cleared
        /// first and disabled only if clearing succeeds.
        /// </summary>
        async void OnNotificationsToggled(object sender, EventArgs eventArgs)
        {
            if(!internetCheckWithNotice())
            {
                return;
            }

            if(!notificationsOn)
            {
                if(Preferences.Get("unlimited-purchased", false))
                {
                    // The button is dimmed and disabled during activation. This path neither
                    // re-enables it nor sets notificationsOn.
                    notificationsButton.IsEnabled = false;
                    notificationsButton.Opacity = 0.5;
                    notificationsStatusLabel.Text = "Activating...";
                    notificationsSpinner.IsEnabled = true;

                    ExpiryNotifications.Enable(true);
                    await ExpiryNotifications.Update(false);
                }
                else
                {
                    // Lets a successful buy or restore call this handler again with null
                    // arguments.
                    pendingEnableNotifications = true;
                    purchasePopupLabel.Text = "Expiring items notifications is included with ObdaTra Unlimited.\n\nPlease upgrade to turn notifications on.";
                    purchasePopup.IsVisible = true;
                }
            }
            else
            {
                notificationsButton.IsEnabled = false;
                notificationsButton.Opacity = 0.5;
                notificationsStatusLabel.Text = "Deactivating...";
                notificationsSpinner.IsEnabled = true;

                // Clear returns a success flag and a message. The spinner stops either way, but
                // the stored setting and notificationsOn change only on success. This handler does
                // not re-enable the button in either case.
                Tuple<bool, string> success = await ExpiryNotifications.Clear();

                notificationsSpinner.IsEnabled = false;

                if (success.Item1)
                {
                    ExpiryNotifications.Enable(false);
                    notificationsOn = false;
                }
                else
                {
                    noticePopup.configure("There was a problem turning notifications off: " + success.Item2);
                    noticePopup.show();
                }
            }
        }

        /// <summary>
        /// Runs the upgrade purchase and maps PurchaseItem's integer result to the UI. A result of
        /// 1 stores "unlimited-purchased", replays pending requests and broadcasts
        /// UnlimitedPurchasedMessage. Results 4, 6 and 3 show their own notices, and any other
        /// value just closes the progress popup. Without internet, pending requests are dropped and
        /// a notice is shown.
        /// </summary>
        async void BuyButtonTapped(object sender, EventArgs e) {
            purchasePopup.IsVisible = false;

            if (DeviceInfo.Platform == DevicePlatform.iOS) {
                appStoreLabel.Text = "Communicating with App Store...";
            } else {
                appStoreLabel.Text = "Communicating with Google Play...";
            }

            appStoreSpinner.IsEnabled = true;
            appStorePopup.IsVisible = true;

            if (Connectivity.NetworkAccess == NetworkAccess.Internet) {
                int result = await StartPage.PurchaseItem("iw20200528");

                if (result == 1) {
                    Preferences.Set("unlimited-purchased", true);

                    appStoreSpinner.IsEnabled = false;
                    appStorePopup.IsVisible = false;

                    noticePopup.configure("Thanks for purchasing Inventory Wolf Unlimited!", null, null);
                    // Awaiting the modal notice holds back the replayed handlers until the user
                    // dismisses it.
                    _ = await noticePopup.showModal();

                    // Each flag is cleared before its handler runs. OnNotificationsToggled now
                    // finds the preference set above, so with notifications off it takes the
                    // enabling branch.
                    if (pendingEnableNotifications) {
                        pendingEnableNotifications = false;
                        OnNotificationsToggled(null, null);
                    }

                    if (pendingEnableSync) {
                        pendingEnableSync = false;
                        OnSyncToggled(null, null);
                    }

                    MessagingCenter.Send(new UnlimitedPurchasedMessage(), "UnlimitedPurchasedMessage");
                }

                // Both flags are cleared on every result, so a failed or pending purchase discards
                // the requests that opened the popup.
                pendingEnableNotifications = false;
                pendingEnableSync = false;

                if (result == 4) {
                    string popupMessage = "Could not purchase Unlimited at this time. Try again later.";

                    // For result 4 on iOS, the message adds advice to try restoring the purchase.
                    if (DeviceInfo.Platform == DevicePlatform.iOS) {
                        popupMessage = popupMessage + "\n\nNote: If your purchase was interrupted by a payment method update, or new Terms and Conditions update, try Restoring your purchase.";
                    }

                    appStoreSpinner.IsEnabled = false;
                    appStorePopup.IsVisible = false;

                    noticePopup.configure(popupMessage, null, null);
                    noticePopup.show();
                } else if (result == 6) {
                    appStoreSpinner.IsEnabled = false;
                    appStorePopup.IsVisible = false;

                    noticePopup.configure("Could not purchase Unlimited at this time. There was a problem with your payment method.", null, null);
                    noticePopup.show();
                } else if (result == 3) {
                    appStoreSpinner.IsEnabled = false;
                    appStorePopup.IsVisible = false;

                    noticePopup.configure("Once you've completed your pending purchase, return and choose RESTORE PURCHASE to unlock Unlimited.\n\nYou must restore your purchase within 3 days, or it will be cancelled/refunded.", null, null);
                    noticePopup.show();
                } else {
                    appStoreSpinner.IsEnabled = false;
                    appStorePopup.IsVisible = false;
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

        /// <summary>
        /// Same flow as BuyButtonTapped, but checks for an existing purchase with
        /// CheckItemPurchase. A status of 2 shows a not-purchased notice; 1, 3, 4 and 6 lead to the
        /// same handling as a purchase.
        /// </summary>
        async void OnRestorePurchaseClicked(object sender, EventArgs e)
        {
            purchasePopup.IsVisible = false;

            if (DeviceInfo.Platform == DevicePlatform.iOS)
            {
                appStoreLabel.Text = "Communicating with App Store...";
            }
            else
            {
                appStoreLabel.Text = "Communicating with Google Play...";
            }
            appStoreSpinner.IsEnabled = true;
            appStorePopup.IsVisible = true;

            if(Connectivity.NetworkAccess == NetworkAccess.Internet)
            {
                int status = await StartPage.CheckItemPurchase("iw20200528", false);
                if(status == 1)
                {
                    Preferences.Set("unlimited-purchased", true);

                    appStoreSpinner.IsEnabled = false;
                    appStorePopup.IsVisible = false;

                    noticePopup.configure("Thanks for purchasing ObdaTra Unlimited!");
                    await noticePopup.showModal();

                    if (pendingEnableNotifications)
                    {
                        pendingEnableNotifications = false;
                        OnNotificationsToggled(null, null);
                    }

                    if(pendingEnableSync)
                    {
                        pendingEnableSync = false;
                        OnSyncToggled(null, null);
                    }

                    MessagingCenter.Send(new UnlimitedPurchasedMessage(), "UnlimitedPurchasedMessage");
                }
                pendingEnableNotifications = false;
                pendingEnableSync = false;

                if (status == 2)
                {
                    appStoreSpinner.IsEnabled = false;
                    appStorePopup.IsVisible = false;

                    noticePopup.configure("Our records indicate that you have not purchased Unlimited.");
                    noticePopup.show();
                }
                else if(status == 4)
                {
                    appStoreSpinner.IsEnabled = false;
                    appStorePopup.IsVisible = false;

                    string message = "Could not purchase Unlimited at this time. Try again later.";
                    if (DeviceInfo.Platform == DevicePlatform.iOS)
                    {
                        message += "\n\nNote: If your purchase was interrupted by a payment method update, or new Terms and Conditions update, try Restoring your purchase.";
                    }
                    noticePopup.configure(message);
                    noticePopup.show();
                }
                else if (status == 6)
                {
                    appStoreSpinner.IsEnabled = false;
                    appStorePopup.IsVisible = false;

                    noticePopup.configure("Could not purchase Unlimited at this time. There was a problem with your payment method.");
                    noticePopup.show();
                }
                else if (status == 3)
                {
                    appStoreSpinner.IsEnabled = false;
                    appStorePopup.IsVisible = false;

                    noticePopup.configure("Once you've completed your pending purchase, return and choose RESTORE PURCHASE to unlock Unlimited.\n\nYou must restore your purchase within 3 days, or it will be cancelled/refunded.");
                    noticePopup.show();
                }
                else
                {
                    appStoreSpinner.IsEnabled = false;
                    appStorePopup.IsVisible = false;
                }
            }
            else
            {
                pendingEnableNotifications = false;
                pendingEnableSync = false;

                appStoreSpinner.IsEnabled = false;
                appStorePopup.IsVisible = false;

                noticePopup.configure("Please enable your Internet and try again.");
                noticePopup.show();
            }
        }

        /// <summary>
        /// Closing the purchase popup drops any feature request that was waiting on the upgrade.
        /// </summary>
        void OnCancelPurchaseClicked(object sender, EventArgs e)
        {
            pendingEnableNotifications = false;
            pendingEnableSync = false;
            purchasePopup.IsVisible = false;
        }

        /// <summary>
        /// Reloads the entry from the stored days preference (default 30) on every call. It then
        /// enables the entry at full opacity or disables it at half opacity.
        /// </summary>
        void toggleNotificationsDaysLayout(bool on)
        {
            notificationDaysEntry.Text = Preferences.Get("expiry-notifications-days", 30).ToString();

            if(on)
            {
                notificationDaysLayout.Opacity = 1.0;
                notificationDaysEntry.IsEnabled = true;
            }
            else
            {
                notificationDaysLayout.Opacity = 0.5;
                notificationDaysEntry.IsEnabled = false;
            }
        }

        /// <summary>
        /// Saves the days entry only when it changes. Text from the first "." on is dropped,
        /// negatives become 0 and unparsable input falls back to the stored value. For example,
        /// "7.9" gives 7, "-3" gives 0 and "abc" keeps the old value, and the entry is rewritten
        /// with the result. Offline, the entry reverts and nothing is saved.
        /// </summary>
        async void OnNotificationsDaysEntryCompleted(object sender, EventArgs eventArgs)
        {
            int oldDays = Preferences.Get("expiry-notifications-days", 30);

            if (Connectivity.NetworkAccess == NetworkAccess.Internet)
            {
                int days = oldDays;

                // The sender is cast to Entry, so this handler works only when attached to an
                // Entry control.
                string input = ((Entry)sender).Text;
                if (input.IndexOf('.') >= 0)
                {
                    input = input.Remove(input.IndexOf('.'));
                }

                // int.TryParse also rejects numbers beyond the int range; for example,
                // "99999999999" falls back to oldDays.
                if (int.TryParse(input, out days))
                {
                    if(days < 0)
                    {
                        days = 0;
                    }
                }
                else
                {
                    days = oldDays;
                }
                notificationDaysEntry.Text = days.ToString();

                // ExpiryNotifications.Update runs only for a real change; entering the same value
                // again just rewrites the entry.
                if (days != oldDays)
                {
                    Preferences.Set("expiry-notifications-days", days);
                    await ExpiryNotifications.Update(false);
                }
            }
            else
            {
                notificationDaysEntry.Text = oldDays.ToString();

                noticePopup.configure("Please enable your Internet and try again.");
                noticePopup.show();
            }
        }
	}
}

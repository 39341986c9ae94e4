/*
 * Runs the tools screen's data-sync account controls (sign up, verify, toggle sync), its
 * expiry-notification status display and its unit choice. Sync and notification status come in as
 * MessagingCenter messages and are marshalled onto the main thread before any controls change.
 * Most sync screens go through configureSyncUI, which picks one of four mutually exclusive layouts
 * (sign-in, sign-out, account code, new password) from a numeric state. Account actions first
 * check connectivity and dim the layout with the activity indicator running, then call Cognito on
 * a background task. Results are written to SyncUtils.CurrentState, and SyncUtils.RunFSM is called
 * with a step number.
 */
using System;
using System.Diagnostics;
using System.Threading.Tasks;
using Xamarin.Forms;
using Xamarin.Forms.Xaml;
using Xamarin.Essentials;
using Amazon.CognitoIdentityProvider.Model;
using Amazon.Extensions.CognitoAuthentication;
using System.Net;
using System.Net.Mail;
using Amazon.CognitoIdentity.Model;
using Amazon.CognitoIdentity;
using Amazon.Runtime;
using Amazon;
using Newtonsoft.Json.Linq;
using Amazon.DynamoDBv2;
using Newtonsoft.Json;
using Amazon.DynamoDBv2.Model;
using SQLite;
using System.Linq;
using Newtonsoft.Json.Bson;
using System.Net.Http;
using System.Text.RegularExpressions;
using Plugin.InAppBilling;

namespace Inventory
{
    public partial class ToolsPage : ContentPage
    {
        /// <summary>
        /// Mirrors the last known notification state; it is first read from the
        /// "expiry-notifications-on" preference and then replaced by each
        /// ExpiryNotificationsStatusMessage.
        /// </summary>
        private bool notificationsOn = false;
        /// <summary>
        /// When true, OnAppearing scrolls the page to the sync section each time the page appears.
        /// </summary>
        private bool scrollToSync = false;

        /// <summary>
        /// Set when the user turns sync on without the "unlimited-purchased" preference, just
        /// before the purchase popup is shown.
        /// </summary>
        private bool pendingEnableSync = false;

        /// <summary>
        /// Resolved from DependencyService the first time it is needed in OnSyncToggled, then
        /// reused.
        /// </summary>
        private INotifications notifications = null;

        /// <summary>
        /// Holds one of the EXISTING_HANDLING constants below; the default of 0 equals
        /// EXISTING_HANDLING_OVERWRITE_LOCAL.
        /// </summary>
        private int existingAccountHandling = 0;
        private const int EXISTING_HANDLING_OVERWRITE_LOCAL = 0;
        private const int EXISTING_HANDLING_OVERWRITE_CLOUD = 1;

        private bool pendingEnableNotifications = false;

        public ToolsPage(bool scrollToSync = false)
        {
            InitializeComponent();

            this.scrollToSync = scrollToSync;

            // The buy button keeps its XAML label unless a price string is available, e.g. a
            // PriceText of "$4.99" gives "BUY UNLIMITED - $4.99".
            if (StartPage.PriceText.Length > 0)
            {
                buyButton.Text = "BUY UNLIMITED - " + StartPage.PriceText;
            }

            // Status messages can arrive on any thread, so the UI update is posted to the main
            // thread before configureSyncUI runs with the message's status.
            MessagingCenter.Subscribe<SyncStatusMessage>(this, "SyncStatusMessage", (message) =>
            {
                MainThread.BeginInvokeOnMainThread(() =>
                {
                    configureSyncUI(message.Status, message);
                });
            });

            // The initial sync UI comes from the current SyncUtils state; the password field
            // always starts empty.
            syncButton.Source = checkboxSourceForChoice(SyncUtils.CurrentState.SyncOn);
            syncEmail.Text = SyncUtils.CurrentState.Email;
            syncPassword.Text = "";
            configureSyncUI();

            // ON states and OFF states each share one branch, and a suffix is added to the label
            // only for the error, no-internet and missing-permission variants.
            MessagingCenter.Subscribe<ExpiryNotificationsStatusMessage>(this, "ExpiryNotificationsStatusMessage", (message) =>
                {
                    MainThread.BeginInvokeOnMainThread(() =>
                    {
                        switch (message.Status)
                        {
                            case ExpiryNotifications.STATE_ON:
                            case ExpiryNotifications.STATE_ON_ERROR:
                            case ExpiryNotifications.STATE_ON_NEEDS_INTERNET:
                                notificationsOn = true;
                                notificationsStatusLabel.Text = "ON";
                                if (message.Status == ExpiryNotifications.STATE_ON_NEEDS_INTERNET)
                                {
                                   notificationsStatusLabel.Text = "ON (Need Internet)";
                                }
                                else if (message.Status == ExpiryNotifications.STATE_ON_ERROR)
                                {
                                   notificationsStatusLabel.Text = "ON (Error)";
                                }
                                break;
                            case ExpiryNotifications.STATE_OFF:
                            case ExpiryNotifications.STATE_OFF_NEEDS_PERMISSIONS:
                                notificationsOn = false;
                                notificationsStatusLabel.Text = "OFF";
                                if (message.Status == ExpiryNotifications.STATE_OFF_NEEDS_PERMISSIONS)
                                {
                                    notificationsStatusLabel.Text = "OFF (Permissions)";
                                }
                                break;
                        }

                        // Any status message re-enables the checkbox and stops the spinner,
                        // whatever the state.
                        notificationsButton.Source = checkboxSourceForChoice(notificationsOn);
                        notificationsButton.IsEnabled = true;
                        notificationsButton.Opacity = 1.0;
                        toggleNotificationsDaysLayout(notificationsOn);
                        notificationsSpinner.IsEnabled = false;
                    });
                });

            // Until a status message arrives, the stored preference drives the checkbox while the
            // spinner runs and the button stays disabled, so the user cannot toggle during that
            // time.
            notificationsOn = Preferences.Get("expiry-notifications-on", false);
            notificationsButton.Source = checkboxSourceForChoice(notificationsOn);
            toggleNotificationsDaysLayout(notificationsOn);
            notificationsSpinner.IsEnabled = true;
            notificationsButton.IsEnabled = false;

            ExpiryNotifications.BackgroundedUpdate();

            // The unit choice is restored from the "metric" preference; imperial is used when the
            // preference is missing.
            if (Preferences.Get("metric", false))
            {
                chooseMetric();
            }
            else
            {
                chooseImperial();
            }
        }

        protected override void OnAppearing()
        {
            base.OnAppearing();

            // ScrollToAsync is not awaited, so OnAppearing returns before the scroll animation
            // ends.
            if (scrollToSync)
            {
                scrollview.ScrollToAsync(syncLayout, ScrollToPosition.Start, true);
            }
        }

        private void OnSyncInfoClicked(System.Object sender, System.EventArgs e)
        {
            noticePopup.configure("Data sync backs-up and synchronizes your inventory data with an online account.\n\nMultiple devices can sign into the same account for an inventory, and any changes will be synced across all devices.\n\nSee support.stockapp.example for more information.");
            noticePopup.show();
        }

        private void OnPasswordInfoClicked(System.Object sender, System.EventArgs e)
        {
            noticePopup.configure("Passwords must have:\n\n• At least 8 characters\n• At least 1 number\n• At least 1 special character (!@#$%^&*)\n• At least 1 uppercase letter\n• At least 1 lowercase letter");
            noticePopup.show();
        }

        /// <summary>
        /// Used when no status message is at hand; the state is worked out again from SyncUtils
        /// instead of coming from a message.
        /// </summary>
        private void configureSyncUI()
        {
            configureSyncUI(SyncUtils.DetermineCurrentState());
        }

        /// <summary>
        /// Maps a sync state number to labels and a layout; state 9 only updates the last-sync
        /// label and needs a non-null message, state 3 changes nothing, and any number not listed
        /// falls through with no UI change.
        /// </summary>
        private void configureSyncUI(int currentState, SyncStatusMessage message = null)
        {
            switch (currentState)
            {
                // AWAIT_ACCOUNT_CODE
                case 5:
                    lastSyncLabel.IsVisible = false;
                    syncStatusLabel.Text = "Awaiting verification code";
                    codeEntryLabel.Text = "Enter verification code sent to " + SyncUtils.CurrentState.Email + " and verify account";
                    toggleAccountCodeLayout(true, true);
                    break;

                // NEW_PASSWORD
                case 6:
                    lastSyncLabel.IsVisible = false;
                    syncStatusLabel.Text = "Setting new password";
                    passwordEntryLabel.Text = "Enter new password for " + SyncUtils.CurrentState.Email;
                    codeEntryLabel.Text = "Enter verification code sent to " + SyncUtils.CurrentState.Email + " and verify password";
                    toggleNewPasswordLayout(true, true);
                    break;

                // SIGN_IN  or SIGN_OUT due to first run or account deletion
                case 7:
                case 8:
                    lastSyncLabel.IsVisible = false;
                    syncStatusLabel.Text = "Sign-in required";
                    toggleSignInLayout(true, true);
                    break;

                // SYNC_OFF
                case 4:
                    lastSyncLabel.IsVisible = false;
                    syncStatusLabel.Text = "OFF";
                    toggleSignInLayout(true, false);
                    break;

                // READY
                case 0:
                    syncStatusLabel.Text = "ON";
                    signOutLabel.Text = SyncUtils.CurrentState.Email;
                    toggleSignOutLayout(true, true);
                    break;

                // NEEDS_RETRY
                case 1:
                    syncStatusLabel.Text = "ON (Needs retry)";
                    // The retry reason is shown only when the message carries a non-empty text; if
                    // it does not, lastSyncLabel keeps whatever it showed before.
                    if (message != null && message.Message != null && message.Message.Length > 0)
                    {
                        lastSyncLabel.Text = message.Message;
                        lastSyncLabel.IsVisible = true;
                    }
                    signOutLabel.Text = SyncUtils.CurrentState.Email;
                    toggleSignOutLayout(true, true);
                    break;

                // SYNC_OFFLINE
                case 2:
                    syncStatusLabel.Text = "ON (Need Internet)";
                    signOutLabel.Text = SyncUtils.CurrentState.Email;
                    toggleSignOutLayout(true, true);
                    break;

                // COMPLETED_SYNC
                case 9:
                    // Builds the text from the message timestamp in the current culture's short
                    // date and long time formats.
                    lastSyncLabel.Text = "Last sync: " + message.LastSync.ToShortDateString() + " " + message.LastSync.ToLongTimeString();
                    lastSyncLabel.IsVisible = true;
                    break;

                // DEACTIVATED
                case 3:
                    break;
            }
        }

        /// <summary>
        /// Each of the four toggle methods hides the other three layouts before setting its own
        /// controls when visible is true; with visible false they only hide, so the calls between
        /// them never recurse more than one level.
        /// </summary>
        private void toggleSignInLayout(bool visible, bool enabled, bool activity = false)
        {
            MainThread.BeginInvokeOnMainThread(() =>
            {
              if (visible)
              {
                  toggleSignOutLayout(false, false); 
                  toggleAccountCodeLayout(false, false);
                  toggleNewPasswordLayout(false, false);
              }
              
              signInGrid.IsVisible = visible;
              signInGrid.IsEnabled = enabled;
              signInButtonsLayout.IsVisible = visible;
              signInButtonsLayout.IsEnabled = enabled;
              // The opacity and activity indicator are shared by all four layouts; the hides above
              // run inline on the main thread before these lines, so the last values left are the
              // ones set here.
              syncActionsLayout.Opacity = enabled ? 1 : 0.5;
              syncActivityIndicator.IsEnabled = activity;
            });
        }

        private void toggleSignOutLayout(bool visible, bool enabled, bool activity = false)
        {    
            MainThread.BeginInvokeOnMainThread(() =>
            {
                if (visible)
                {
                    toggleSignInLayout(false, false);  
                    toggleAccountCodeLayout(false, false);
                    toggleNewPasswordLayout(false, false);
                }

                signOutButtonsLayout.IsVisible = visible;
                signOutButtonsLayout.IsEnabled = enabled;
                syncActionsLayout.Opacity = enabled ? 1 : 0.5;
                syncActivityIndicator.IsEnabled = activity;
            });
        }

        /// <summary>
        /// Shares codeEntryLayout with the new-password layout; because that layout is hidden
        /// first, the code entry ends up visible here and is not hidden again.
        /// </summary>
        private void toggleAccountCodeLayout(bool visible, bool enabled, bool activity = false)
        {
            MainThread.BeginInvokeOnMainThread(() =>
            {
                if (visible)
                {
                    toggleSignInLayout(false, false);
                    toggleSignOutLayout(false, false);
                    toggleNewPasswordLayout(false, false);
                }

                // Enabling always clears the code entry, so any re-enable after a failed verify or
                // a resend also empties what the user typed.
                if (enabled)
                {
                    verificationCodeEntry.Text = "";
                }

                codeEntryLayout.IsVisible = visible;
                codeEntryLayout.IsEnabled = enabled;
                verifyButtonsLayout.IsVisible = visible;
                verifyButtonsLayout.IsEnabled = enabled;
                syncActionsLayout.Opacity = enabled ? 1 : 0.5;
                syncActivityIndicator.IsEnabled = activity;
            });
        }

        /// <summary>
        /// Same as the account-code layout but also shows the new-password fields, and it likewise
        /// clears the code entry whenever it is enabled.
        /// </summary>
        private void toggleNewPasswordLayout(bool visible, bool enabled, bool activity = false)
        {
            MainThread.BeginInvokeOnMainThread(() =>
            {
                if (visible)
                {
                    toggleSignInLayout(false, false);
                    toggleSignOutLayout(false, false);
                    toggleAccountCodeLayout(false, false);
                }

                if (enabled)
                {
                    verificationCodeEntry.Text = "";
                }

                // codeEntryLayout is set after toggleAccountCodeLayout(false, false) has hidden
                // it, so it stays visible when this layout is shown.
                codeEntryLayout.IsVisible = visible;
                codeEntryLayout.IsEnabled = enabled;
                newPasswordLayout.IsVisible = visible;
                newPasswordLayout.IsEnabled = enabled;
                verifyPasswordButtonsLayout.IsVisible = visible;
                verifyPasswordButtonsLayout.IsEnabled = enabled;
                syncActionsLayout.Opacity = enabled ? 1 : 0.5;
                syncActivityIndicator.IsEnabled = activity;
            });
        }

        private string validateEmail(string email)
        {
            string validatedEmail = null;
            if (email != null && email.Length > 0)
            {
                try
                {
                    MailAddress addr = new MailAddress(email);
                    // Only FormatException is caught, so the method returns null for malformed
                    // addresses.
                    validatedEmail = addr.Address.ToLowerInvariant();
                }
                catch (FormatException) {}
            }
            return validatedEmail;
        }

        private bool passwordValid(string password)
        {
            bool valid = false;
            if (password != null && password.Length > 0)
            {
                // Lookaheads require a digit, a lowercase letter, an uppercase letter and one of
                // !@#$%^&*, and .{8,} requires at least 8 characters with no line breaks;
                // "Abcdef1!" passes and "abcdef1!" fails for lack of an uppercase letter.
                valid = Regex.Match(password, "^(?=.*[0-9])(?=.*[a-z])(?=.*[A-Z])(?=.*[!@#$%^&*]).{8,}$").Success;
            }
            return valid;
        }

        /// <summary>
        /// Returns false and shows a notice unless NetworkAccess is exactly Internet, so
        /// constrained or local-only access is also refused.
        /// </summary>
        private bool internetCheckWithNotice()
        {
            bool valid = true;
            if (Connectivity.NetworkAccess != NetworkAccess.Internet)
            {
                noticePopup.configure("Please turn on your internet and try again.");
                noticePopup.show();
                valid = false;
            }
            return valid;
        }

        /// <summary>
        /// Turns sync on or off based on CurrentState.SyncOn, then sets the checkbox from the
        /// resulting state; the early returns leave the checkbox unchanged.
        /// </summary>
        async void OnSyncToggled(System.Object sender, System.EventArgs eventArgs)
        {
            Debug.WriteLine("ToolsPage.OnSyncToggled");

            if (!internetCheckWithNotice())
            {
                return;
            }

            if (!SyncUtils.CurrentState.SyncOn) // going from off to on
            {
                // Turning sync on is allowed only when the "unlimited-purchased" preference is
                // set; otherwise the purchase popup is shown.
                if (Preferences.Get("unlimited-purchased", false))
                {
                    Debug.WriteLine("ToolsPage.OnSyncToggled purchased");

                    // Notification permissions are needed for data sync because I cannot ensure
                    // background processing will happen quickly enough to update reminders when
                    // we get a local data change notice from sync. Additionally, if no changes
                    // have been made locally in a while but there are local reminders, the
                    // notifications system will still update the expired/expiring soon counts
                    // on the start page with background processing.
                    // So this can also establish that we can schedule reminders for consumption.
                    if (Device.RuntimePlatform == Device.iOS)
                    {
                        // On iOS, permission is checked, the user is asked once after a modal
                        // explanation, and the check is repeated; if permission is still missing,
                        // sync is not started.
                        if (notifications == null)
                        {
                            notifications = DependencyService.Get<INotifications>();
                        }
                        bool needPermission = await notifications.havePermission() == false;
                        if (needPermission)
                        {
                            noticePopup.configure("Please note: Data sync uses the Notifications system in the background to inform the app of changes in data.\n\nPlease grant Notifications permissions to Inventory Wolf.");
                            await noticePopup.showModal();
                            Debug.WriteLine("ToolsPage.OnSyncToggled showed modal");
                            await notifications.askNotificationsPermission();
                            Debug.WriteLine("ToolsPage.OnSyncToggled asked perms");
                            needPermission = await notifications.havePermission() == false;
                            if (needPermission)
                            {
                                return;
                            }
                        }
                    }
                    // Runs on the calling context, unlike the turn-off path, which runs on a
                    // background task.
                    await SyncUtils.RunFSM(0);
                }
                else
                {
                    // Sync stays off here; the flag and popup are the only effects of this branch.
                    pendingEnableSync = true;
                    purchasePopupLabel.Text = "Data synchronization is included with Inventory Wolf Unlimited.\n\nPlease upgrade to turn data sync on.";
                    purchasePopup.IsVisible = true;
                }
            }
            else // going from on to off
            {
                // The layout is dimmed and the stored password cleared before the background
                // turn-off; later sync status messages update the layout from there.
                syncActionsLayout.Opacity = 0.5;
                syncActivityIndicator.IsEnabled = true;
                syncPassword.Text = "";

                // Task.Run keeps the turn-off work off the UI thread, and the await keeps the
                // checkbox update below until it finishes.
                await Task.Run(async () =>
                {
                    await SyncUtils.RunFSM(1);
                });
            }

            // Reads SyncOn after the FSM step, so the checkbox reflects the outcome and not the
            // user's tap.
            syncButton.Source = checkboxSourceForChoice(SyncUtils.CurrentState.SyncOn);
        }

        /// <summary>
        /// Checks connectivity, email and password in that order and stops at the first failure,
        /// then signs up with Cognito.
        /// </summary>
        async void OnCreateSyncAccountClicked(System.Object sender, System.EventArgs e)
        {
            if (!internetCheckWithNotice())
            {
                return;
            }

            string validatedEmail = validateEmail(syncEmail.Text);
            if (validatedEmail == null)
            {
                noticePopup.configure("Email must be a valid email address.");
                noticePopup.show();
                return;
            }
            // The normalized lowercase address is written back so the user sees exactly what is
            // sent.
            syncEmail.Text = validatedEmail;

            // An invalid password shows the password rules popup and does not sign up.
            if (!passwordValid(syncPassword.Text))
            {
                OnPasswordInfoClicked(null, null);
                return;
            }

            // The sign-in layout stays visible but disabled with the indicator running while the
            // request is in flight.
            toggleSignInLayout(true, false, true);

            try
            {
                // Email and password are stored in CurrentState before the request, so they stay
                // set even if sign-up fails.
                await Task.Run(async () =>
                {
                    SyncUtils.CurrentState.Email = validatedEmail;
                    SyncUtils.CurrentState.Password = syncPassword.Text;
                    SignUpRequest signUpRequest = new SignUpRequest();
                    signUpRequest.ClientId = "YOUR_COGNITO_APP_CLIENT_ID";
                    signUpRequest.Username = SyncUtils.CurrentState.Email;
                    signUpRequest.Password = SyncUtils.CurrentState.Password;
                    await AWSUtils.IdentityClientProvider.SignUpAsync(signUpRequest).ConfigureAwait(false);
                    System.Diagnostics.Debug.WriteLine("SignUpAsync success");
                });

                noticePopup.configure("An account verification code will be sent to " + SyncUtils.CurrentState.Email + " shortly.\n\nPlease check your email in a few minutes.");
                noticePopup.show();
                // Marks the account as awaiting its emailed code before the FSM step runs.
                SyncUtils.CurrentState.AwaitingAccountCode = true;
                await SyncUtils.RunFSM(2);
            }
            catch(UsernameExistsException)
            {
                // For an existing username the sign-in layout stays disabled; the popup's resend
                // or cancel buttons lead out of it.
                syncAccountAlreadyExistsPopup.IsVisible = true;
            }
            catch (Exception exc)
            {
                // Any other failure re-enables sign-in and shows the service message tagged with
                // code 50.
                toggleSignInLayout(true, true);
                noticePopup.configure(exc.Message + " (code 50)");
                noticePopup.show();
            }
        }

        /// <summary>
        /// Requests a new confirmation code for the email stored in CurrentState; it is reached
        /// from the account-exists popup.
        /// </summary>
        async void OnResendSyncVerifyCodeClicked(System.Object sender, System.EventArgs e)
        {
            // The popup is hidden before the connectivity check, so it is gone even if the check
            // fails.
            syncAccountAlreadyExistsPopup.IsVisible = false;

            if (!internetCheckWithNotice())
            {
                return;
            }

            // Shows the code layout disabled with the indicator running; both outcomes re-enable
            // it, which also clears the code entry.
            toggleAccountCodeLayout(true, false, true);

            try
            {
                await Task.Run(async () =>
                {
                    ResendConfirmationCodeRequest resendConfirmationRequest = new ResendConfirmationCodeRequest();
                    resendConfirmationRequest.ClientId = "YOUR_COGNITO_APP_CLIENT_ID";
                    resendConfirmationRequest.Username = SyncUtils.CurrentState.Email;
                    await AWSUtils.IdentityClientProvider.ResendConfirmationCodeAsync(resendConfirmationRequest).ConfigureAwait(false);
                    System.Diagnostics.Debug.WriteLine("ResendConfirmationCodeAsync success");
                });
                toggleAccountCodeLayout(true, true);

                noticePopup.configure("A new account verification code will be sent to " + SyncUtils.CurrentState.Email + " shortly.\n\nPlease check your email in a few minutes.");
                noticePopup.show();
            }
            catch (Exception exc)
            {
                toggleAccountCodeLayout(true, true);
                noticePopup.configure(exc.Message + " (code 51)");
                noticePopup.show();
            }
        }

        /// <summary>
        /// Returns from the account-exists popup to a usable sign-in form.
        /// </summary>
        void OnCancelAccountAlreadyExistsClicked(System.Object sender, System.EventArgs e)
        {
            toggleSignInLayout(true, true);
            syncAccountAlreadyExistsPopup.IsVisible = false;
        }

        /// <summary>
        /// Confirms the sign-up with the entered code and then proceeds to sign-in; the sign-in
        /// call runs after the try block only on success.
        /// </summary>
        async void OnVerifySyncAccountClicked(System.Object sender, System.EventArgs e)
        {
            if (!internetCheckWithNotice())
            {
                return;
            }

            // Surrounding whitespace is trimmed, so a code made only of spaces counts as empty and
            // shows the notice.
            string verificationCode = verificationCodeEntry.Text.Trim();
            if (verificationCode.Length < 1)
            {
                noticePopup.configure("Please enter the verification code sent to " + SyncUtils.CurrentState.Email + ".");
                noticePopup.show();
                return;
            }

            bool success = false;

            // Disabled with the indicator running during the request; the failure branches
            // re-enable it.
            toggleAccountCodeLayout(true, false, true);

            try
            {
                await Task.Run(async () =>
                {
                    ConfirmSignUpRequest confirmSignUpRequest = new ConfirmSignUpRequest();
                    confirmSignUpRequest.ClientId = "YOUR_COGNITO_APP_CLIENT_ID";
                    confirmSignUpRequest.Username = SyncUtils.CurrentState.Email;
                    confirmSignUpRequest.ConfirmationCode = verificationCode;
                    await AWSUtils.IdentityClientProvider.ConfirmSignUpAsync(confirmSignUpRequest).ConfigureAwait(false);
                    System.Diagnostics.Debug.WriteLine("ConfirmSignUpAsync success");
                });

                // The flag records success so that sign-in runs outside the try block, after the
                // awaiting-code state has been cleared.
                success = true;
                SyncUtils.CurrentState.AwaitingAccountCode = false;
                verificationCodeEntry.Text = "";
            }
            catch (Amazon.CognitoIdentityProvider.Model.NotAuthorizedException)
            {
                // A NotAuthorizedException is treated as an already verified account, so the
                // awaiting-code state is cleared and the FSM advances without calling sign-in.
                noticePopup.configure("That account has already been verified.");
                noticePopup.show();
                SyncUtils.CurrentState.AwaitingAccountCode = false;
                await SyncUtils.RunFSM(3);
            }
            catch (CodeMismatchException)
            {
                // On a wrong code the layout is re-enabled, which also clears the entry, so the
                // user re-types the code.
                toggleAccountCodeLayout(true, true);
                noticePopup.configure("Invalid verification code, please try again.");
                noticePopup.show();
            }
            catch (Exception exc)
            {
                toggleAccountCodeLayout(true, true);
                noticePopup.configure(exc.Message + " (code 52)");
                noticePopup.show();
            }

            // Reuses the sign-in handler with null arguments, so that handler must not depend on
            // sender or event args.
            if (success)
            {
                OnSyncSignInClicked(null, null);
            }
        }
    }
}

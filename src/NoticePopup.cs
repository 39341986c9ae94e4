/*
 * Overlay grid showing a notice label with an OK button. configure sets the text and optional
 * callbacks; show runs the show callback once and displays the overlay, while showModal displays
 * it and returns a task. Pressing OK hides the overlay, runs the OK callback, and completes the
 * task returned by showModal.
 */
using System.Threading.Tasks;
using Xamarin.Forms;
using Xamarin.Forms.Xaml;

namespace Inventory
{
    [XamlCompilation (XamlCompilationOptions.Compile)]
    public partial class NoticePopup : Grid
    {
        /// <summary>
        /// Write-only; sets the label text directly.
        /// </summary>
        public string Notice { set { noticeLabel.Text = value; }}

        public delegate void ShowNoticeCallback();
        private ShowNoticeCallback showNoticeCallback;
        
        public delegate void OkNoticeCallback();
        private OkNoticeCallback okNoticeCallback;

        private TaskCompletionSource<bool> taskCompletionSource;
        
        public NoticePopup()
        {
            InitializeComponent();
            showNoticeCallback = null;
            okNoticeCallback = null;
        }

        public void configure(string notice, ShowNoticeCallback showNoticeCallback = null,
                              OkNoticeCallback okNoticeCallback = null)
        {
            noticeLabel.Text = notice;
            this.showNoticeCallback = showNoticeCallback;
            this.okNoticeCallback = okNoticeCallback;
        }

        public void show()
        {
            // Clears any completion source from an earlier showModal, so that task is not
            // completed by the next OK click.
            taskCompletionSource = null;
            if (showNoticeCallback != null)
            {
                showNoticeCallback();
                // Cleared after running, so a later show without configure skips it.
                showNoticeCallback = null;
            }
            IsVisible = true;
        }

        /// <summary>
        /// Unlike show, this does not run the show callback.
        /// </summary>
        public Task<bool> showModal()
        {
            taskCompletionSource = new TaskCompletionSource<bool>();
            IsVisible = true;
            return taskCompletionSource.Task;
        }

        void OnOkNoticeClicked(object sender, System.EventArgs e)
        {
            IsVisible = false;
            // Both are copied to locals and the callback field is cleared before invoking it, so
            // the callback runs once per configure.
            OkNoticeCallback callback = okNoticeCallback;
            TaskCompletionSource<bool> completion = taskCompletionSource;
            okNoticeCallback = null;
            if (callback != null)
            {
                callback();
            }
            if (completion != null) {
                completion.SetResult(true);
            }
        }

    }
}

// Stand-in for Plugin.StoreReview, written for this project: only the members the phone app calls.
// There is no store here: a request is reported on standard output and kept in LastRequest.
using System;

namespace Plugin.StoreReview
{
    public interface IStoreReview
    {
        void RequestReview();
        void OpenStoreReviewPage(string appId);
    }

    public static class CrossStoreReview
    {
        public static IStoreReview Current { get; } = new LocalStoreReview();

        /// <summary>The last request made: "review" or "store page APPID".</summary>
        public static string LastRequest { get; private set; }

        class LocalStoreReview : IStoreReview
        {
            public void RequestReview() => Record("review");
            public void OpenStoreReviewPage(string appId) => Record("store page " + appId);

            static void Record(string request)
            {
                LastRequest = request;
                Console.WriteLine("[store review] " + request);
            }
        }
    }
}

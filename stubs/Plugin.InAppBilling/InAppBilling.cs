// Stand-in for Plugin.InAppBilling, written for this project: only the members the phone app calls.
// There is no store here, so it answers "unpaid": it owns no purchases, offers no products, and a
// purchase does not complete (null). Only a test's own call changes that, by putting purchases in
// CrossInAppBilling.TestPurchases.
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;

namespace Plugin.InAppBilling
{
    public enum ItemType { InAppPurchase }

    // Unknown comes first so that a purchase nobody filled in is never Purchased.
    public enum PurchaseState { Unknown, Purchased, PaymentPending }

    public enum PurchaseError { GeneralError, UserCancelled, RestoreFailed, PaymentNotAllowed, PaymentInvalid }

    public class InAppBillingPurchase
    {
        public string ProductId { get; set; }
        public PurchaseState State { get; set; }
        public bool IsAcknowledged { get; set; }
        public string PurchaseToken { get; set; }
    }

    public class InAppBillingProduct
    {
        public string ProductId { get; set; }
        public string CurrencyCode { get; set; }
        public string LocalizedPrice { get; set; }
    }

    public class InAppBillingPurchaseException : System.Exception
    {
        public InAppBillingPurchaseException(PurchaseError error) : base(error.ToString()) { PurchaseError = error; }
        public PurchaseError PurchaseError { get; }
    }

    public interface IInAppBilling
    {
        Task<bool> ConnectAsync(bool enablePendingPurchases = true);
        Task DisconnectAsync();
        Task<IEnumerable<InAppBillingProduct>> GetProductInfoAsync(ItemType itemType, params string[] productIds);
        Task<IEnumerable<InAppBillingPurchase>> GetPurchasesAsync(ItemType itemType);
        Task<InAppBillingPurchase> PurchaseAsync(string productId, ItemType itemType);
        Task<bool> AcknowledgePurchaseAsync(string purchaseToken);
    }

    public static class CrossInAppBilling
    {
        public static bool IsSupported => true;
        public static IInAppBilling Current { get; } = new LocalBilling();

        /// <summary>Purchases the store owns. Empty (unpaid) unless a test fills it.</summary>
        public static List<InAppBillingPurchase> TestPurchases { get; } = new List<InAppBillingPurchase>();

        class LocalBilling : IInAppBilling
        {
            public Task<bool> ConnectAsync(bool enablePendingPurchases = true) => Task.FromResult(true);

            public Task DisconnectAsync() => Task.CompletedTask;

            public Task<IEnumerable<InAppBillingProduct>> GetProductInfoAsync(ItemType itemType, params string[] productIds)
                => Task.FromResult(Enumerable.Empty<InAppBillingProduct>());

            public Task<IEnumerable<InAppBillingPurchase>> GetPurchasesAsync(ItemType itemType)
                => Task.FromResult<IEnumerable<InAppBillingPurchase>>(TestPurchases.ToList());

            public Task<InAppBillingPurchase> PurchaseAsync(string productId, ItemType itemType)
                => Task.FromResult(TestPurchases.FirstOrDefault(p => p.ProductId == productId));

            public Task<bool> AcknowledgePurchaseAsync(string purchaseToken)
            {
                var purchase = TestPurchases.FirstOrDefault(p => p.PurchaseToken == purchaseToken);
                if (purchase != null) purchase.IsAcknowledged = true;
                return Task.FromResult(purchase != null);
            }
        }
    }
}

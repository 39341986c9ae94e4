namespace Inventory
{
    /// <summary>
    /// Named results of StartPage.CheckItemPurchase, which returns the int codes
    /// (1 purchased, 3 pending, 4 error, 5 cancelled, 6 payment problem).
    /// </summary>
    public struct BillingResult
    {
        public static readonly BillingResult PURCHASED = 1, DEFERRED = 3, ERROR = 4, USER_CANCELED = 5, INVALID_PAYMENT_METHOD = 6;
        readonly int code;
        BillingResult(int code) { this.code = code; }
        public static implicit operator BillingResult(int code) { return new BillingResult(code); }
        public static bool operator ==(BillingResult a, BillingResult b) { return a.code == b.code; }
        public static bool operator !=(BillingResult a, BillingResult b) { return a.code != b.code; }
        public override bool Equals(object obj) { return obj is BillingResult r && r.code == code; }
        public override int GetHashCode() { return code; }
    }
}

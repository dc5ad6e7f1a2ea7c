/*
 * A plain data holder for per-customer sales figures, with auto-properties only, so nothing is
 * computed, validated or notified and Total is whatever the caller assigns.
 */
namespace Belmeren.Mivetia.Sales
{
    public class Summary
    {
        public decimal Advance { get; set; }
        public decimal BestDiscount { get; set; }
        public int Count { get; set; }
        public string CustomerCode { get; set; }
        public decimal Discount { get; set; }
        public string PatternName { get; set; }
        public decimal Receipt { get; set; }
        public decimal Sales { get; set; }
        public decimal Tax { get; set; }
        public decimal Total { get; set; }
    }
}

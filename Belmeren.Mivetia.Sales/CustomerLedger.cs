/*
 * Plain data holder for one customer ledger line, with settable properties and no logic. Some
 * amounts (Advance, Tax, Total) are decimals, while Count, Receipt and Sales are kept as text.
 */
using System;

namespace Belmeren.Mivetia.Sales
{
    public sealed class CustomerLedger
    {
        public DateTime AccountDate { get; set; }
        public decimal Advance { get; set; }
        public decimal BestDiscount { get; set; }
        public string Count { get; set; }
        public string OrderCode { get; set; }
        public int OrderId { get; set; }
        public string Deliver { get; set; }
        public decimal Discount { get; set; }
        public string Driver { get; set; }
        public string PaymentName { get; set; }
        public string Receipt { get; set; }
        public int RowSize { get; set; }
        public string Sales { get; set; }
        public string SalesName { get; set; }
        public decimal Tax { get; set; }
        public decimal Total { get; set; }
    }
}

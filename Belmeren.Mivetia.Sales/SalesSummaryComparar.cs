/*
 * Compares SalesSummary2 values field by field over eleven fields, so two values are equal only
 * when the customer details and all amounts match. The hash uses CustomerId alone, which equal
 * values always share, so values with the same id land in one bucket and are then compared in
 * full.
 */
using System.Collections.Generic;

namespace Belmeren.Mivetia.Sales {
    public sealed class SalesSummaryComparar : IEqualityComparer<SalesSummary2> {
        public bool Equals( SalesSummary2 x, SalesSummary2 y ) {
            return x.Balance == y.Balance &&
                x.Cash == y.Cash &&
                x.CustomerBranch == y.CustomerBranch &&
                x.CustomerCode == y.CustomerCode &&
                x.CustomerId == y.CustomerId &&
                x.CustomerName == y.CustomerName &&
                x.CustomerPost == y.CustomerPost &&
                x.Fee == y.Fee &&
                x.Offset == y.Offset &&
                x.Receipt == y.Receipt &&
                x.Sales == y.Sales;
        }

        public int GetHashCode( SalesSummary2 summary ) {
            return summary.CustomerId.GetHashCode();
        }
    }
}

/*
 * Holds one customer's figures for the sales summary list: code, kana and name, a slip count, the
 * summed amounts, and the per-pattern Summary items they were summed from. SalesSummaries sets
 * every property, and the class has no behaviour of its own.
 */
using System.Collections.ObjectModel;
using MySql.Data.MySqlClient;
using Belmeren.Database;
using Belmeren.dss.Business;
using Belmeren.dss.Forms2;

namespace Belmeren.Mivetia.Sales {
    public sealed class SalesSummary {
        public decimal Advance { get; set; }
        public decimal BestDiscount { get; set; }
        public int Count { get; set; }
        public string CustomerCode { get; set; }
        public string CustomerKana { get; set; }
        public string CustomerName { get; set; }
        public decimal Discount { get; set; }
        public decimal Receipt { get; set; }
        public decimal Sales { get; set; }
        public ObservableCollection<Summary> Summaries { get; set; }
        public decimal Tax { get; set; }
        public decimal Total { get; set; }
    }
}

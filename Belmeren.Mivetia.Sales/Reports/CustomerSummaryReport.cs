/*
 * Fills the customer-list layout built in the designer half with customer rows. The constructor
 * keeps the customers given to it, and the DataInitialize handler binds them as the data source
 * when the report runs. The Detail Format handler then shades every other row.
 */
#pragma warning disable PH2074 // ファイル名が主要なクラス名と一致しなければなりません

using System;
using System.Collections.Generic;
using System.Windows;

using GrapeCity.ActiveReports;
using Belmeren.dss.Business;

namespace Belmeren.Mivetia.Sales.Reports
{
    /// <summary>
    /// CustomerSummaryReport の概要の説明です。
    /// </summary>
    public sealed partial class CustomerSummaryReport : SectionReport
    {
        /// <summary>
        /// Counts formatted detail rows. It is never reset, so the shading order carries over if
        /// the same instance runs again.
        /// </summary>
        private int _count;

        private readonly IEnumerable<Customer> _customers;

        public CustomerSummaryReport()
        {
            // この呼び出しは、デザイナーで必要です。
            InitializeComponent();
        }

        public CustomerSummaryReport(IEnumerable<Customer> source)
            : this()
        {
            _customers = source;
        }

        private void Report_DataInitialize(object sender, EventArgs e)
        {
            DataSource = _customers;
        }

        private void Detail_Format(object sender, EventArgs e)
        {
            // Even counts stay clear and odd counts get AliceBlue. For example, row 1 (count 0) is
            // clear and row 2 (count 1) is blue.
            if (_count % 2 == 0)
            {
                Detail.BackColor = System.Drawing.Color.Transparent;
            }
            else
            {
                Detail.BackColor = System.Drawing.Color.AliceBlue;
            }

            _count++;
        }
    }
}

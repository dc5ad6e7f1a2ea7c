/*
 * Builds a landscape customer ledger report. The constructor stores the header values and ledger
 * rows. Report_DataInitialize copies those values into the page header, binds the rows as the data
 * source and works out the sales grand total. Detail_Format alternates row colours using a counter
 * kept across every detail formatted.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Globalization;
using System.Linq;
using System.Windows;
using GrapeCity.ActiveReports;
using GrapeCity.ActiveReports.Document.Section;
using GrapeCity.ActiveReports.Printing;
using GrapeCity.ActiveReports.SectionReportModel;
using Belmeren.dss.Forms2;

namespace Belmeren.Mivetia.Sales
{
    /// <summary>
    ///     得意先台帳レポート
    /// </summary>
    public sealed partial class CustomerLedgerReport : SectionReport
    {
        /// <summary>
        /// Empty defaults keep the header text boxes blank when the parameterless constructor is
        /// used.
        /// </summary>
        private readonly string _customerCode = "";
        private readonly string _customerName = "";
        private readonly string _payway = "";
        private readonly string _closeDay = "";
        private readonly string _payDay = "";
        private readonly IEnumerable<CustomerLedger> _ledgers;
        private readonly string _period;
        /// <summary>
        /// Counts the detail rows formatted so far, and its parity picks each row's colour.
        /// </summary>
        private int _detailCount;

        public CustomerLedgerReport()
        {
            //
            // Windows フォーム デザイナ サポートに必要です。
            //
            InitializeComponent();

            // Runs after InitializeComponent, so it replaces the designer's ja-JP culture with the
            // UI thread's culture.
            Culture = Application.Current.Dispatcher.Thread.CurrentCulture;
        }

        /// <summary>
        ///     レポートを初期化します。
        /// </summary>
        /// <param name="customerCode"></param>
        /// <param name="customerName"></param>
        /// <param name="payway"></param>
        /// <param name="closeDay"></param>
        /// <param name="payDay"></param>
        /// <param name="period"></param>
        /// <param name="ledgers"></param>
        public CustomerLedgerReport(string customerCode, string customerName, string payway, string closeDay, string payDay, string period,
            IEnumerable<CustomerLedger> ledgers) : this()
        {
            _customerCode = customerCode;
            _customerName = customerName;
            _payway = payway;
            _closeDay = closeDay;
            _payDay = payDay;
            _period = period;
            _ledgers = ledgers;
        }

        private void Detail_Format(object sender, EventArgs e)
        {
            // Even counts (0, 2, …) give a transparent row and odd counts an AliceBlue one.
            if (_detailCount % 2 == 0)
                Detail.BackColor = Color.Transparent;
            else
                Detail.BackColor = Color.AliceBlue;

            _detailCount++;
        }

        private void Report_DataInitialize(object sender, EventArgs e)
        {
            lblPeriodValue.Text = _period;
            txtCustomerCode.Text = _customerCode;
            txtCustomerName.Text = _customerName;
            txtPayway.Text = _payway;
            txtCloseDay.Text = _closeDay;
            txtPayDay.Text = _payDay;
            txtPeriod.Text = _period;
            lblRider.Text = SystemInfo.Value("DriverJapaneseName");
            // Detail and footer boxes bind to the rows by DataField, but textBoxSales has none, so
            // its value is set below.
            DataSource = _ledgers;

            var provider = CultureInfo.CurrentCulture;
            var value = 0;
            // Each Sales value is split on spaces and line breaks, and Where parses each token
            // into value. LINQ passes each element through Where and then Select before the next
            // one, so Select returns that token's number. For example, "1,200" gives 1200, and
            // tokens that fail to parse are dropped.
            textBoxSales.Value = _ledgers.Select(ledger => ledger.Sales.ToString().Split(' ', '\r', '\n')
                .Where(item => int.TryParse(item, NumberStyles.Currency, provider, out value))
                .Select(item =>
                {
                    int.TryParse(item, NumberStyles.Currency, provider, out var temp);
                    return value;
                })
                .Sum()
            ).Sum();
        }
    }
}

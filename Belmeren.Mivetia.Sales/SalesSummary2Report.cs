/*
 * Prints one month of sales summary rows as a banded report. The constructor stores the rows and a
 * target date. When data initializes, the period label is set from that month's first and last
 * days, the rows become the data source, and a footer total is computed from the rows' Sales
 * values. Each detail row is then shaded in turn.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using GrapeCity.ActiveReports;
using System.Windows;
using Belmeren.Tools.Utilities;

namespace Belmeren.Mivetia.Sales
{
    public sealed partial class SalesSummary2Report : SectionReport
    {
        /// <summary>
        /// Counts formatted detail rows to choose each row's shade.
        /// </summary>
        private int _detailCount;
        private readonly IEnumerable<SalesSummary2> _summaries;
        private readonly DateTime _terget;

        public SalesSummary2Report()
        {
            this.InitializeComponent();
            // Runs after InitializeComponent so it replaces the designer's ja-JP culture with the
            // application thread's culture.
            this.Culture = Application.Current.Dispatcher.Thread.CurrentCulture;
        }

        #region コンストラクタ

        public SalesSummary2Report(IEnumerable<SalesSummary2> summaries, DateTime terget)
            : this()
        {
            _summaries = summaries;
            _terget = terget;
        }

        #endregion

        #region イベントハンドラ

        private void Detail_Format(object sender, EventArgs e)
        {
            #region 交互色分けロジック

            // The count starts at 0, so rows 1, 3, 5 stay transparent and rows 2, 4, 6 get
            // AliceBlue.
            if (_detailCount % 2 == 0)
            {
                this.Detail.BackColor = System.Drawing.Color.Transparent;
            }
            else
            {
                this.Detail.BackColor = System.Drawing.Color.AliceBlue;
            }

            _detailCount++;

            #endregion
        }

        private void Report_DataInitialize(object sender, EventArgs e)
        {
            var start = new DateTime(_terget.Year, _terget.Month, 1);
            // DaysInMonth gives the month's last day, e.g. 29 for February of a leap year.
            var end = new DateTime(_terget.Year, _terget.Month,DateTime.DaysInMonth(_terget.Year,_terget.Month)).DateEnd();
            lblPeriodValue.Text = $"{start:yyyy/MM/dd} ～ {end:yyyy/MM/dd}";
            DataSource = _summaries;


            #region 異常計算

            var provider = System.Globalization.CultureInfo.CurrentCulture;
            int val = 0;
            char[] separator = { ' ', '\r', '\n' };
            // Each Sales value is split on spaces and line breaks, and only tokens that parse as
            // currency integers are summed. Empty input sums to 0.
            this.textBoxSales.Value = _summaries.Select(ledger => ledger.Sales
                .ToString()
                .Split(separator)
                .Where(item => int.TryParse(item,
                    System.Globalization.NumberStyles.Currency,
                    provider,
                    out val))
                .Select(item => {
                    int val2;
                    int.TryParse(item,
                    System.Globalization.NumberStyles.Currency,
                    provider,
                    out val2);
                    // Where and Select handle one token at a time, so val still holds the value
                    // Where just parsed for this token.
                    return val;
                }).Sum()
            ).Sum();

            #endregion
        }
        #endregion
    }
}

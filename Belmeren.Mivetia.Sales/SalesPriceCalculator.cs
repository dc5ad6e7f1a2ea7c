/*
 * A custom grid summary that totals currency amounts held as text. Each cell string is split on
 * spaces and line breaks, and every piece that parses as an int is added to a running total. The
 * total is reset when a calculation begins and returned when it ends.
 */
using System;
using System.Globalization;
using System.Linq;

using Infragistics.Windows.DataPresenter;


namespace Belmeren.Mivetia.Sales
{
    /// <summary>
    /// DataPresenter集計で定義a利用する集計クラス
    /// </summary>
    public class SalesPriceCalculator : SummaryCalculator
    {
        private decimal _sum;
        CultureInfo _provider;

        public SalesPriceCalculator()
        {
            _provider = CultureInfo.CurrentCulture;
        }

        public override string Description
        {
            get 
            { 
                // Text shown as the summary's description.
                return "金額の合計"; 
            }
        }

        public override string Name
        {
            get {
                // SummaryCalculator.Register and UnRegister use this name as the key.
                return "Sum Sales Prices"; 
            }
        }

        public override void Aggregate(object dataValue, SummaryResult summaryResult, Record record)
        {
            if (dataValue != null)
            {
                // Tokens that fail to parse are dropped. In en-US, "$1,200\n300 abc" keeps
                // "$1,200" and "300".
                var st = from item in dataValue.ToString().Split(new char[] { ' ', '\r', '\n' })
                                    where int.TryParse(item, NumberStyles.Currency,_provider, out int val)
                                    select item;

                // The example above sums to 1500. Enumerable.Sum over ints throws
                // OverflowException if the cell's total passes int.MaxValue.
                int cost_sum = st.Sum(item =>
                {
                    int.TryParse(item, NumberStyles.Currency, _provider, out int val);
                    return val;
                });

                _sum = _sum + cost_sum;
            }
        }

        public override void BeginCalculation(SummaryResult summaryResult)
        {
            this._sum = 0;
        }

        public override bool CanProcessDataType(Type dataType)
        {
            // Only string fields can use this summary.
            return dataType == typeof(string);
        }

        public override object  EndCalculation(SummaryResult summaryResult)
        {
            // A zero total comes back as a boxed int, and any other total as a decimal.
            if (this._sum == 0)
                return 0;

 	        return this._sum;
        }
    }
}

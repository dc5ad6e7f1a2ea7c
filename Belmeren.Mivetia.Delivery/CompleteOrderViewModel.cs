/*
 * Prints a list of orders completed on one date. Initialize sets SearchDate to today. Print loads
 * the completed orders for SearchDate, builds a report over them and opens a print preview with
 * the operator info. SetTitle names the window after the operator's division and name.
 */
using System;

using Livet.Commands;

using Belmeren.dss.Business;
using Belmeren.dss.Forms2;
using Belmeren.Mivetia.Reports;
using Belmeren.Mivetia.Windows;
using Belmeren.Tools.Win32;

namespace Belmeren.Mivetia.Delivery
{
    public class CompleteOrderViewModel : BaseViewModel
    {
        #region 変更通知プロパティ
        #region SearchDate

        /// <summary>
        /// SearchDateを変更を取得または設定します。
        /// </summary>
        public DateTime SearchDate
        {
            get
            {
                return _SearchDate;
            }
            set
            {
                if (_SearchDate == value)
                    return;
                _SearchDate = value;
                RaisePropertyChanged("SearchDate");
            }
        }

        private DateTime _SearchDate;

        #endregion

        #region PrintCommand

        private ViewModelCommand _PrintCommand;

        public ViewModelCommand PrintCommand
        {
            get
            {
                if (_PrintCommand == null)
                    _PrintCommand = new ViewModelCommand(Print, CanPrint);
                return _PrintCommand;
            }
        }

        public bool CanPrint()
        {
            // Printing is disabled while IsWorking is set.
            return !IsWorking;
        }
        #endregion
        public void Print()
        {
            var completeOrders = CompleteOrders.Create(SearchDate);
            var title = "完了実績一覧";

            // The using block disposes the report as soon as PrintPreview returns.
            using (var report = new CompleteOrdersReport(completeOrders, SearchDate))
            {
                ReportWindow.PrintPreview(report, title, OperatorInfo, false);
            }
        }

        #endregion コマンド

        #region メソッド

        public void Initialize()
        {
            SearchDate = DateTime.Today;
        }

        protected override void SetTitle()
        {
            // Without operator info the title is left as it was.
            if (_OperatorInfo != null)
            {
                Title = $"完了実績一覧- [{_OperatorInfo.DivisionName} - {_OperatorInfo.OperatorName}]";
            }
        }

        #endregion メソッド
    }
}

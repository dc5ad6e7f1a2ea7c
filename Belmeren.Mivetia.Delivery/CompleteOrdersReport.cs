/*
 * Builds a report of completed orders for one date: the data constructor stores the orders and
 * writes the date into the header, DataInitialize binds the orders, applies the header settings
 * from SystemInfo and computes the footer's total operating time, and Detail_Format numbers each
 * row.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using GrapeCity.ActiveReports;
using GrapeCity.ActiveReports.SectionReportModel;
using Belmeren.dss.Forms2;

namespace Belmeren.Mivetia.Delivery {
	/// <summary>
	/// 完了実績帳票
	/// </summary>
	public sealed partial class CompleteOrdersReport : SectionReport {

		/// <summary>
		/// 行番号のカウンター
		/// </summary>
		int detailCounter;

		/// <summary>
		/// 完了実績データ
		/// </summary>
		readonly IEnumerable<CompleteOrder> _orders;


		/// <summary>
		/// コンストラクタ
		/// </summary>
		public CompleteOrdersReport() {
			InitializeComponent();
		}

		/// <summary>
		/// コンストラクタ
		/// </summary>
		/// <param name="orders">完了実績一覧</param>
		/// <param name="date">完了日</param>
		public CompleteOrdersReport(IEnumerable<CompleteOrder> orders, DateTime date) : this() {
			_orders = orders;
			textFinishedDate.Text = date.ToString("yyyy年M月d日");
		}

		/// <summary>
		/// データ初期化
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void BillingTotalReport_DataInitialize(object sender, EventArgs e) {
			DataSource = _orders;

			if(_orders.Any()) {
				detailCounter = 1;
			}
			//---------------------
			// 設定反映
			//---------------------
			// タイトル
			lblTitle.Text = SystemInfo.CompleteOrderTitle;
			// 締印欄
			shapeSeal.Visible = SystemInfo.CompleteOrderSignVisible;
			lineSeal1.Visible = SystemInfo.CompleteOrderSignVisible;
			// 受付地点名
			headerReceiptAddress.Text = SystemInfo.CompleteOrderReceipt;
			// 配送地点名
			headerDeliverAddress.Text = SystemInfo.CompleteOrderDeliver;
			if(!SystemInfo.CompleteOrderTotalTimeVisible) {
				SumFooter.Height = 0f;
				SumFooter.Visible = false;
			}

			// Sums every order's OperatingTime in ticks; an empty list gives zero.
			var ts = new TimeSpan(_orders.Sum(o => o.OperatingTime.Ticks));
			// 分を繰り上げ
			var minutes = ts.Minutes == 0 ? 0 : ts.Minutes + 1;
			// Days are folded into hours so totals over a day keep counting, e.g. 1 day 3 hours
			// gives 27.
			var hours = ts.Days * 24 + ts.Hours;
			// A nonzero minute part gets one added, so 59 becomes 60 and carries into the hours: 2
			// h 59 m gives 3 時間 0 分.
			if(minutes == 60) {
				hours++;
				minutes = 0;
			}
			// 文字列化
			// ※0分であっても必ず結果を取得したいので0分であっても時間以下を表示するようにしている
			string completeTIme = $"{minutes} 分";
			// Hours appear only when nonzero, so a zero total prints 0 分.
			if(hours != 0) completeTIme = $"{hours} 時間 " + completeTIme;
			textSumTime.Text = completeTIme;
		}

		/// <summary>
		/// 行番号
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void Detail_Format(object sender, EventArgs e) {
			// Post-increment: the first row shows 1, the next 2.
			textNumber.Value = detailCounter++;
		}

	}
}

using System;

namespace Belmeren.Mivetia.Sales
{
    /// <summary>
    /// 回収予定一覧の情報クラス (ScheduleSummaries が請求ごとに作る一行)
    /// </summary>
    public sealed class ScheduleSummary
    {
        /// <summary>
        /// 住所
        /// </summary>
        public string Address { get; set; }

        /// <summary>
        /// 請求書番号
        /// </summary>
        public string BillCode { get; set; }

        /// <summary>
        /// 請求先コード
        /// </summary>
        public string CustomerCode { get; set; }

        /// <summary>
        /// 請求先名カナ
        /// </summary>
        public string CustomerKana { get; set; }

        /// <summary>
        /// 請求先名
        /// </summary>
        public string CustomerName { get; set; }

        /// <summary>
        /// 支払予定日
        /// </summary>
        public DateTime PayPlanDate { get; set; }

        /// <summary>
        /// 回収予定額 (期間内の今回請求額の合計)
        /// </summary>
        public decimal PaymentPrice { get; set; }

        /// <summary>
        /// 支払方法
        /// </summary>
        public string PaymentWay { get; set; }

        /// <summary>
        /// 請求書提出日
        /// </summary>
        public DateTime SubmitDate { get; set; }
    }
}

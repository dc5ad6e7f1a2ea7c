using System;

namespace Belmeren.Mivetia.Sales
{
    /// <summary>
    /// 未集金残高の情報クラス
    /// </summary>
    public sealed class UncollectedBalanceSummary
    {
        /// <summary>
        /// 住所
        /// </summary>
        public string CustomerAddress { get; set; }

        /// <summary>
        /// 支店名
        /// </summary>
        public string CustomerBranchPost { get; set; }

        /// <summary>
        /// 集金先コード
        /// </summary>
        public string CustomerCode { get; set; }

        /// <summary>
        /// 集金先名
        /// </summary>
        public string CustomerName { get; set; }

        /// <summary>
        /// 担当者名
        /// </summary>
        public string CustomerPerson { get; set; }

        /// <summary>
        /// 電話番号
        /// </summary>
        public string CustomerTelephone { get; set; }

        /// <summary>
        /// 入金日
        /// </summary>
        public DateTime PaymentDate { get; set; }

        /// <summary>
        /// 回収サイト
        /// </summary>
        public int Site { get; set; }

        /// <summary>
        /// 未集金残高
        /// </summary>
        public decimal UncollectedBalance { get; set; }
    }
}

/*
 * Holds the billing period settings, namely begin and end dates, cutoff day, two carry-over flags
 * and the operation date, which SetData reads from the single row of the s_seikyuu table. Clear
 * resets everything except IsRegist, which only its setter changes. All properties are plain
 * read-write wrappers, so values set by a caller stay until the next Clear or successful SetData.
 */
using System;
using System.Linq;
using System.Text;
using Belmeren.Database;

namespace Belmeren.dss.Business
{
    /// <summary>
    /// 請求情報クラス
    /// </summary>
    public sealed class BillSubmitter
    {
        #region パブリック変数

        #endregion

        #region プライベート変数

        #endregion

        #region プロパティ変数

        /// <summary>
        /// 請求開始日
        /// </summary>
        private DateTime? _BeginDate;
        /// <summary>
        /// 請求締日
        /// </summary>
        private byte _CutoffDay;
        /// <summary>
        /// 請求終了日
        /// </summary>
        private DateTime? _EndDate;
        /// <summary>
        /// 残高有繰越
        /// </summary>
        private byte _HasBalance;
        /// <summary>
        /// 登録状態
        /// </summary>
        private bool _IsRegist;
        /// <summary>
        /// 残高無繰越
        /// </summary>
        private byte _NoBalance;
        /// <summary>
        /// 請求日
        /// </summary>
        private DateTime? _SubmitDate;

        #endregion

        #region コンストラクタ

        #endregion

        #region プロパティ

        /// <summary>
        /// 請求開始日
        /// </summary>
        public DateTime? BeginDate
        {
            get { return _BeginDate; }
            set { _BeginDate = value; }
        }
        /// <summary>
        /// 請求締日
        /// </summary>
        public byte CutoffDay
        {
            get { return _CutoffDay; }
            set { _CutoffDay = value; }
        }
        /// <summary>
        /// 請求終了日
        /// </summary>
        public DateTime? EndDate
        {
            get { return _EndDate; }
            set { _EndDate = value; }
        }
        /// <summary>
        /// 残高有繰越
        /// </summary>
        public byte HasBalance
        {
            get { return _HasBalance; }
            set { _HasBalance = value; }
        }
        /// <summary>
        /// 登録状態
        /// </summary>
        public bool IsRegist
        {
            get { return _IsRegist; }
            set { _IsRegist = value; }
        }
        /// <summary>
        /// 残高無繰越
        /// </summary>
        public byte NoBalance
        {
            get { return _NoBalance; }
            set { _NoBalance = value; }
        }
        /// <summary>
        /// 請求日
        /// </summary>
        public DateTime? SubmitDate
        {
            get { return _SubmitDate; }
            set { _SubmitDate = value; }
        }


        #endregion

        #region パブリックメソッド

        /// <summary>
        /// 集計情報を初期化します
        /// </summary>
        public void Clear()
        {
            // プロパティ変数
            _BeginDate = null;
            _EndDate = null;
            _CutoffDay = 0;
            _HasBalance = 0;
            _NoBalance = 0;
            _SubmitDate = null;
        }
        /// <summary>
        /// データを設定します。
        /// </summary>
        /// <returns>処理が成功したら、trueを返します。</returns>
        public bool SetData()
        {
            // Stays false unless the table has exactly one row; with zero or several rows no field
            // changes, and because Clear is not called first, earlier values remain.
            bool result = false;

            System.Text.StringBuilder sql = new System.Text.StringBuilder();

            // メソッド名とデータベース名
            Belmeren.Database.DbModule.SetMethodAndDatabaseName(sql, System.Reflection.MethodBase.GetCurrentMethod());

			// The query has no filter, so it depends on the table holding a single settings row.
			sql.AppendLine("select ");
			sql.AppendLine("	period_begin_date, ");
			sql.AppendLine("	period_end_date, ");
			sql.AppendLine("	cutoff_day, ");
			sql.AppendLine("	balance_nothing_flg, ");
			sql.AppendLine("	balance_has_flg, ");
			sql.AppendLine("	operation_date ");
			sql.AppendLine("from s_seikyuu ");

            System.Data.DataTable dtResult = null;

            using (MySqlFacade mysql = MySqlFacade.Create(global::Belmeren.Database.ConnectionInfo.ConnectionString))
            {     // ファサードを生成
                // クエリを生成
                dtResult = mysql.GetDataTable(sql.ToString());
            }

            if (dtResult != null && dtResult.Rows.Count == 1)
            {
                System.Data.DataRow dr = dtResult.Rows[0];

                // プロパティ変数
                _BeginDate = dr.ToDateTime("period_begin_date");
                _EndDate = dr.ToDateTime("period_end_date");
                // Convert.ToByte throws on a null column value or one outside 0 to 255, and the
                // dates assigned just above stay changed when that happens.
                _CutoffDay = Convert.ToByte(dr["cutoff_day"]);
                _NoBalance = Convert.ToByte(dr["balance_nothing_flg"]);
                _HasBalance = Convert.ToByte(dr["balance_has_flg"]);
                _SubmitDate = dr.ToDateTime("operation_date");

                result = true;
                }

                if (dtResult != null)
                {
                // Reset clears the table's rows and schema once the values have been copied into
                // the fields.
                dtResult.Reset();
                }

            return result;
        }
        #endregion
    }
}

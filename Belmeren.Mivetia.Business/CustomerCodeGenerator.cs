/*
 * Works out the next customer ID as one more than the highest id in m_kokyaku, and turns it into a
 * zero-padded customer code. Create is the only way to get an instance. It runs the query once and
 * stores both values, so the properties show the table as it was at that moment.
 */
using System;

using Belmeren.Database;
using Belmeren.dss.Forms2;

namespace Belmeren.dss.Business
{
    /// <summary>
    /// 顧客コード生成クラス
    /// </summary>
    public sealed class CustomerCodeGenerator
    {
        #region プロパティ

        /// <summary>
        /// 顧客コードを取得します
        /// </summary>
        public string NewCustomerCode => _newCustomerCode;

        /// <summary>
        /// 推奨顧客IDを取得します。3が返ってきた場合は、id 3 をおすすめしています。
        /// </summary>
        public int NewId => _newId;

        #endregion

        #region コンストラクタ

        /// <summary>
        /// CustomerCodeGeneratorクラスの新しいインスタンスを生成します
        /// </summary>
        private CustomerCodeGenerator()
        {

        }

        #endregion

        #region メソッド

        /// <summary>
        /// CustomerCodeGeneratorクラスの新しいインスタンスを生成します
        /// </summary>
        /// <param name="db">データベースオブジェクト</param>
        /// <returns>CustomerCodeGeneratorクラスのインスタンス</returns>
        public static CustomerCodeGenerator Create(MySqlFacade db)
        {
            // The null check comes first, so a missing database object fails here rather than
            // inside the query call.
            if (db == null)
                throw new ArgumentNullException(nameof(db), "パラメーターにヌルの参照が渡されました。");

            var newClass = new CustomerCodeGenerator();
            // The query runs before Create returns. The constructor is private, so callers cannot
            // get an instance without these values being set.
            newClass.SetGenerator(db);

            return newClass;
        }

        /// <summary>
        /// コードジェネレーターを実施し、レコードセットを取得する
        /// </summary>
        /// <param name="db">データベースオブジェクト</param>
        private void SetGenerator(MySqlFacade db)
        {
            using (var dataTable = db.GetDataTable(GetMaxCustomerCodeQuery()))
            {
                // If no row comes back, the fields keep their defaults: a null code and an id of
                // 0.
                if (dataTable.Rows.Count > 0)
                {
                    var row = dataTable.Rows[0];
                    _newId = row.ToInt32("kokyaku_id");
                    var format = new string('0', (int)SystemInfo.CustomerCodeDigitsLength);
                    // With a digit length of 5, the format is "00000" and id 37 becomes "00037".
                    // An id with more digits than the padding prints in full.
                    _newCustomerCode = _newId.ToString(format);
                }

                dataTable.Reset();
            }
        }

        /// <summary>
        /// 顧客コード取得用のコマンドを作成します
        /// </summary>
        /// <returns>顧客コード取得用の MySqlCommand クラスのインスタンス</returns>
        private static MySql.Data.MySqlClient.MySqlCommand GetMaxCustomerCodeQuery()
        {
            var sb = new System.Text.StringBuilder();
            DbModule.SetMethodAndDatabaseName(sb, System.Reflection.MethodBase.GetCurrentMethod());
            sb.AppendLine("select ");
            sb.AppendLine("	wk.new_id as kokyaku_id ");
            sb.AppendLine("from ");
            // On an empty table max(id) is null, so ifnull turns it into 0 and the first proposed
            // id is 1.
            sb.AppendLine("	 (select ifnull( max( id ), 0 ) + 1 as new_id  from m_kokyaku ) as wk ");

            var cmd = new MySql.Data.MySqlClient.MySqlCommand( sb.ToString() );

            return cmd;
        }

#endregion

        /// <summary>
        /// 顧客コードを取得します
        /// </summary>
        private string _newCustomerCode;

        /// <summary>
        /// 推奨顧客IDを取得します
        /// </summary>
        private int _newId;
    }
}

/*
 * Holds the IsShowNoCharge flag in memory as a plain field on top of the shared fields setting;
 * the constructor adds no initialization, so the flag starts false.
 */
using Belmeren.Mivetia.Windows;
using Belmeren.Tools.Controls2;
using Belmeren.dss.Business;

namespace Belmeren.Mivetia.Drivers2
{
    /// <summary>
    /// ドライバー請求書の表示項目定義設定のクラスです。
    /// </summary>
    public class DriverBillSubmitFieldsSetting : FieldsSetting
    {
        #region フィールド
        private bool _IsShowNoCharge;

        #endregion

        #region プロパティ

        /// <summary>
        /// 無料印刷顧客の有無を取得、設定する
        /// </summary>
        public bool IsShowNoCharge
        {
            get { return _IsShowNoCharge; }
            set
            {
                // Assigning the value it already holds returns early, so only a changed value is
                // written.
                if ( _IsShowNoCharge == value ) return;
                _IsShowNoCharge = value;
            }
        }

        #endregion

        #region コンストラクタ

        /// <summary>
        /// インスタンスを初期化します。
        /// </summary>
        public DriverBillSubmitFieldsSetting()
        {
        }

        #endregion
    }
}

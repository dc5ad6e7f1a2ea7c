/*
 * Exposes a Boolean IsShowNoCharge setting kept in the configuration section's property bag, with
 * false as its default.
 */
using System;
using Belmeren.Tools.Controls2;

namespace Belmeren.Mivetia.Drivers2
{
    /// <summary>
    /// ドライバー請求書の表示項目定義セクションのクラスです。
    /// </summary>
    public class DriverBillSubmitFieldsSection : FieldsSection
    {
        /// <summary>
        /// 無料印刷顧客の有無を取得、設定する
        /// </summary>
        [System.Configuration.ConfigurationProperty( "IsShowNoCharge", DefaultValue = false )]
        public bool IsShowNoCharge
        {
            // A missing entry reads as false; any other stored value is converted with
            // Convert.ToBoolean.
            get { return base[ "IsShowNoCharge" ] == null ? false : Convert.ToBoolean( base[ "IsShowNoCharge" ] ); }
            set { base[ "IsShowNoCharge" ] = value; }
        }
    }
}

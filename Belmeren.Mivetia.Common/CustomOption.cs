/*
 * Keeps a per-order settings column as a JSON object. Create reads the column for one order and
 * passes its text to Deserialize, the bool properties read and write keys in the held JObject, and
 * Serialize writes that object back as compact JSON. Keys other than the two properties are held
 * untouched, so a read and save keeps them.
 */
using System;
using System.Text;
using MySql.Data.MySqlClient;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using Belmeren.Database;

namespace Belmeren.Mivetia.Common
{
    /// <summary>
    /// 伝票の追加設定 (d_denpyou.custom_option) です。列には JSON オブジェクトとして保存します。
    /// 読み込んだ値はすべて保持し、保存のときにそのまま書き戻します。
    /// </summary>
    public class CustomOption
    {
        /// <summary>
        /// 設定値 (JSON のキーと値)
        /// </summary>
        private JObject _values = new JObject();

        /// <summary>
        /// 高速道路の利用を荷主が指定したかどうか (キー "IsHighwayClient") を取得・設定します。
        /// </summary>
        public bool IsHighwayClient
        {
            get { return GetBool("IsHighwayClient"); }
            set { _values["IsHighwayClient"] = value; }
        }

        /// <summary>
        /// 夜間に高速道路を使うかどうか (キー "IsHighwayNight") を取得・設定します。
        /// </summary>
        public bool IsHighwayNight
        {
            get { return GetBool("IsHighwayNight"); }
            set { _values["IsHighwayNight"] = value; }
        }

        /// <summary>
        /// 真偽値の設定を読みます。ないキーや真偽値でない値は false です。
        /// </summary>
        private bool GetBool(string key)
        {
            var token = _values[key];
            // A missing key gives a null token, and the type check makes a non-boolean value such
            // as the string "true" read as false instead of throwing.
            return token != null && token.Type == JTokenType.Boolean && token.Value<bool>();
        }

        /// <summary>
        /// すべての設定値を消去します。
        /// </summary>
        public void Clear()
        {
            // Empties the held object in place, so Serialize afterwards gives "{}".
            _values.RemoveAll();
        }

        /// <summary>
        /// 追加設定を列に保存する文字列にします。null は空のオブジェクト "{}" になります。
        /// </summary>
        public static string Serialize(CustomOption option)
        {
            if (option == null)
            {
                return "{}";
            }
            // Formatting.None writes one line with no spaces, for example
            // {"IsHighwayClient":true}.
            return option._values.ToString(Formatting.None);
        }

        /// <summary>
        /// 列の文字列から追加設定を作ります。空文字列や JSON オブジェクトでない値は空の設定になります。
        /// </summary>
        public static CustomOption Deserialize(string json)
        {
            var option = new CustomOption();
            if (string.IsNullOrWhiteSpace(json))
            {
                return option;
            }
            try
            {
                // Text that parses to an array or a plain value is not a JObject, so the option
                // stays empty.
                var values = JToken.Parse(json) as JObject;
                if (values != null)
                {
                    option._values = values;
                }
            }
            catch (JsonException)
            {
                // A value that is not JSON carries no options.
            }
            return option;
        }

        /// <summary>
        /// 指定した伝票の追加設定をデータベースから読み込みます。伝票がなければ空の設定です。
        /// </summary>
        public static CustomOption Create(int orderId)
        {
            var query = new StringBuilder();
            DbModule.SetMethodAndDatabaseName(query, System.Reflection.MethodBase.GetCurrentMethod());
            query.AppendLine("select custom_option from d_denpyou where id = @id;");
            using (var command = new MySqlCommand(query.ToString()))
            {
                command.Parameters.AddWithValue("@id", orderId);
                using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
                {
                    var value = db.ExecuteScalar(command);
                    // A null or DBNull result becomes "" and so yields an empty option.
                    return Deserialize(value == null || value is DBNull ? "" : value.ToString());
                }
            }
        }
    }
}

/*
 * Holds the signed-in operator's profile in memory and keeps its MAC address in step with the
 * database. SetData fills the fields in one call and then queries the sender text for that
 * operator; the properties mostly read back what it stored. CheckMacAddress, UpdateMacAddress and
 * ClearMacAddress each open their own MySqlFacade from ConnectionInfo.ConnectionString, work on
 * the row for _OperatorId, and change _MacAddress only after a successful commit. Clear resets the
 * profile, but clears the database MAC address first because that step needs the operator ID it is
 * about to zero. Only AuthorityId and Sender raise change notifications.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Diagnostics;
using System.Reflection;
using System.Text;
using System.Windows.Forms;
using System.Xml.Serialization;
using Livet;
using MySql.Data.MySqlClient;
using Belmeren.Database;
using Belmeren.Tools.Utilities;

namespace Belmeren.dss.Forms2
{
    /// <summary>
    ///     オペレータ情報
    /// </summary>
    public sealed class OperatorInfo : NotificationObject
    {
        /// <summary>
        ///     オペレータの部署名
        /// </summary>
        private string _DivisionName = "";

        /// <summary>
        ///     オペレータの権限
        /// </summary>
        private AuthorityType _Authorities;

        /// <summary>
        ///     オペレータの権限ID
        /// </summary>
        private Authority _AuthorityId;

        /// <summary>
        ///     オペレータの部署ID
        /// </summary>
        private int _DivisionId;

        /// <summary>
        ///     オペレータのログインID
        /// </summary>
        private string _LoginId = "";

        /// <summary>
        ///     オペレータのMacアドレス
        /// </summary>
        private string _MacAddress = "";

        /// <summary>
        ///     オペレータのグループID
        /// </summary>
        private int _GroupId;

        /// <summary>
        ///     オペレータのマップ用ログインID
        /// </summary>
        private string _MapLoginId = "";

        /// <summary>
        ///     オペレータのマップ用パスワード
        /// </summary>
        private string _MapPassword = "";

        /// <summary>
        ///     オペレータの認証メニューのID
        /// </summary>
        private int _MenuId;

        /// <summary>
        ///     オペレータの固定番号
        /// </summary>
        private string _OperatorCode = "";

        /// <summary>
        ///     オペレータのID
        /// </summary>
        private int _OperatorId;

        /// <summary>
        ///     オペレータの氏名カナ
        /// </summary>
        private string _OperatorKana = "";

        /// <summary>
        ///     オペレータの名前
        /// </summary>
        private string _OperatorName = "";

        /// <summary>
        ///     オペレータのパスワード
        /// </summary>
        private string _Password = "";

        /// <summary>
        ///     オペレータのパターンIDリスト
        /// </summary>
        private IEnumerable<int> _PatternIdList;

        /// <summary>
        ///     オペレータの名称プレフィックス
        /// </summary>
        private string _PrefixName = "";

        /// <summary>
        ///     オペレータ差出情報
        /// </summary>
        private string _Sender;

        /// <summary>
        /// Filled by SetData from an int cast. Assigning the value it already holds is ignored, and
        /// unlike AuthorityId a change raises no change notification.
        /// </summary>
        public AuthorityType Authorities
        {
            [DebuggerNonUserCode]
            get { return _Authorities; }
            set
            {
                if (_Authorities == value)
                {
                    return;
                }

                _Authorities = value;
            }
        }

        /// <summary>
        /// The private setter is used by Clear, so a change there notifies listeners; SetData
        /// writes the field directly and does not notify.
        /// </summary>
        public Authority AuthorityId
        {
            [DebuggerNonUserCode]
            get { return _AuthorityId; }
            private set
            {
                // object.Equals boxes both enum values and compares them, so an unchanged value
                // skips the notification.
                if (Equals(_AuthorityId, value))
                {
                    return;
                }

                _AuthorityId = value;
                RaisePropertyChanged();
            }
        }

        /// <summary>
        /// This and the other getter-only properties below are backed by fields that change only
        /// inside this class, mainly in SetData and Clear.
        /// </summary>
        public int DivisionId
        {
            [DebuggerNonUserCode]
            get { return _DivisionId; }
        }

        public string DivisionName
        {
            [DebuggerNonUserCode]
            get { return _DivisionName; }
        }

        public int GroupId
        {
            [DebuggerNonUserCode]
            get { return _GroupId; }
        }

        public string LoginId
        {
            [DebuggerNonUserCode]
            get { return _LoginId; }
        }

        /// <summary>
        /// Holds the value last given to SetData or written by UpdateMacAddress or ClearMacAddress;
        /// CheckMacAddress reads the database copy only to compare it and does not update this
        /// field.
        /// </summary>
        public string MacAddress
        {
            [DebuggerNonUserCode]
            get { return _MacAddress; }
        }

        public string MapLoginId
        {
            [DebuggerNonUserCode]
            get { return _MapLoginId; }
        }

        public string MapPassword
        {
            [DebuggerNonUserCode]
            get { return _MapPassword; }
        }

        public int MenuId
        {
            [DebuggerNonUserCode]
            get { return _MenuId; }
        }

        public string OperatorCode
        {
            [DebuggerNonUserCode]
            get { return _OperatorCode; }
        }

        public int OperatorId
        {
            [DebuggerNonUserCode]
            get { return _OperatorId; }
        }

        /// <summary>
        /// Unlike the other profile strings, kana and name can be set from outside, with no change
        /// check and no notification.
        /// </summary>
        public string OperatorKana
        {
            [DebuggerNonUserCode]
            get { return _OperatorKana; }
            set { _OperatorKana = value; }
        }

        public string OperatorName
        {
            [DebuggerNonUserCode]
            get { return _OperatorName; }
            set { _OperatorName = value; }
        }

        public string Password
        {
            get { return _Password; }
            set
            {
                // Null and "" count as equal, so assigning null over "" (or the reverse) keeps the
                // old value; no notification is raised either way.
                if ((_Password ?? "") == (value ?? ""))
                {
                    return;
                }

                _Password = value;
            }
        }

        /// <summary>
        /// Stores the sequence passed to SetData as it is; Clear leaves it as it was.
        /// </summary>
        public IEnumerable<int> PatternIdList
        {
            [DebuggerNonUserCode]
            get { return _PatternIdList; }
        }

        public string PrefixName
        {
            [DebuggerNonUserCode]
            get { return _PrefixName; }
        }

        /// <summary>
        /// XmlIgnore keeps the sender text out of XML serialization; SetData loads it from
        /// m_operator_sender instead.
        /// </summary>
        [XmlIgnore]
        public string Sender
        {
            get { return _Sender; }
            set
            {
                // Static Equals also handles null on either side, so null to null is treated as no
                // change.
                if (Equals(_Sender, value))
                {
                    return;
                }

                _Sender = value;
                RaisePropertyChanged();
            }
        }

        /// <summary>
        ///     DBに保存済みのMacアドレスと保持済みのMacアドレスが同値か判定する
        /// </summary>
        public bool CheckMacAddress()
        {
            bool result;

            try
            {
                string savedMacAddress;
                // Reads the stored MAC address for _OperatorId on a connection that is disposed
                // before the comparison.
                using (var mySqlFacade = MySqlFacade.Create(ConnectionInfo.ConnectionString))
                {
                    savedMacAddress = mySqlFacade.ExecuteScalar(BaseSelector.GetMacAddress(_OperatorId)).ToString();
                }

                // Both sides map null to "", so a null field against an empty stored value counts
                // as a match; == is ordinal and case-sensitive, so "AA-BB" and "aa-bb" differ.
                result = (_MacAddress ?? "") == (savedMacAddress ?? "");
            }
            catch (Exception ex)
            {
                // A topmost owner form keeps the modal error dialog in front. After the user
                // closes it the exception is rethrown, so callers must handle it.
                using (var owner = new Form {TopMost = true})
                    MessageBox.Show(owner,
                        "MACアドレスの読み込みに失敗しました。" + System.Environment.NewLine + ex.Message,
                        "データベースエラー", MessageBoxButtons.OK, MessageBoxIcon.Error);
                throw;
            }

            return result;
        }

        /// <summary>
        ///     オペレータ情報を初期化する
        /// </summary>
        public void Clear()
        {
            // Must come first: ClearMacAddress returns early when _OperatorId is 0, so zeroing the
            // ID before this call would leave the database value in place. Its result is ignored,
            // and a failed write is reported only by its own dialog.
            ClearMacAddress();
            _OperatorId = 0;
            _DivisionId = 0;
            _DivisionName = "";
            // Goes through the property so listeners are notified when the authority changes to
            // None.
            AuthorityId = Authority.None;
            _GroupId = 0;
            _OperatorCode = "";
            _OperatorName = "";
            _OperatorKana = "";
            _LoginId = "";
            _Password = "";
            _MapLoginId = "";
            _MapPassword = "";
            // The field is emptied here even when the database clear was skipped or failed.
            _MacAddress = "";
            _PrefixName = "";
            // Set through the property to raise a change notification. _Authorities, _MenuId and
            // _PatternIdList keep their values.
            Sender = "";
        }

        /// <summary>
        ///     オペレータのMacアドレスを初期化する
        /// </summary>
        public bool ClearMacAddress()
        {
            var result = false;

            // Returns false without touching the database when no connection string is set or no
            // operator is loaded (ID 0), for example when Clear runs before any SetData.
            if (ConnectionInfo.HasConnectionString == false)
            {
                return result;
            }

            if (_OperatorId == 0)
            {
                return result;
            }

            using (var mySqlFacade = MySqlFacade.Create(ConnectionInfo.ConnectionString))
            {
                try
                {
                    // The update runs in a RepeatableRead transaction; _MacAddress is emptied and
                    // true returned only after Commit succeeds.
                    mySqlFacade.BeginTransaction(IsolationLevel.RepeatableRead);
                    mySqlFacade.ExecuteNonQuery(BaseUpdater.GetClearMacAddress(_OperatorId));
                    mySqlFacade.Commit();
                    _MacAddress = "";
                    result = true;
                }
                catch (Exception ex)
                {
                    // A failure inside the transaction rolls back, shows an error dialog titled
                    // with this method's name, and returns false with _MacAddress unchanged;
                    // unlike CheckMacAddress, nothing is rethrown.
                    mySqlFacade.Rollback();
                    using (var owner = new Form {TopMost = true})
                        MessageBox.Show(owner,
                            "MACアドレスの書き込みに失敗しました。" + System.Environment.NewLine + ex.Message,
                            CommonModule.GetCurrentMethodName(MethodBase.GetCurrentMethod()),
                            MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
            }

            return result;
        }

        /// <summary>
        ///     オペレータ差出情報を取得する
        /// </summary>
        private string GetSender()
        {
            // Falls back to "" when no usable value comes back.
            var result = "";

            var build = new StringBuilder();
            build.AppendLine("select ");
            // coalesce turns a NULL info column into '', so a row with no text yields "" instead
            // of DBNull.
            build.AppendLine("	coalesce(info, '') as info ");
            build.AppendLine("from m_operator_sender  ");
            build.AppendLine("where operator_id = @operator_id; ");

            object value = null;
            using (var command = new MySqlCommand(build.ToString()))
            {
                // OperatorId is read through the property, so SetData must assign _OperatorId
                // before calling this method.
                command.Parameters.AddWithValue("@operator_id", OperatorId);
                using (var mySqlFacade = MySqlFacade.Create(ConnectionInfo.ConnectionString))
                {
                    value = mySqlFacade.ExecuteScalar(command);
                }
            }

            // Both null and DBNull leave the result as "", so Sender always gets a non-null
            // string.
            if (value != null && (value is DBNull == false))
            {
                result = value.ToString();
            }

            return result;
        }

        /// <summary>
        ///     オペレータ情報をセットする
        /// </summary>
        /// <param name="operatorId">オペレータID</param>
        /// <param name="divisionId">オペレータの部署ID</param>
        /// <param name="authorityId">権限ID</param>
        /// <param name="divisionName">オペレータの部署名</param>
        /// <param name="prefixName">オペレータの名称プレフィックス</param>
        /// <param name="operatorCode">オペレータの固定番号</param>
        /// <param name="operatorName">オペレータの名前</param>
        /// <param name="operatorKana">オペレータの氏名カナ</param>
        /// <param name="loginId">オペレータのログインID</param>
        /// <param name="password">オペレータのパスワード</param>
        /// <param name="mapLoginId">オペレータのマップログインID</param>
        /// <param name="mapPassword">オペレータのマップパスワード</param>
        /// <param name="macAddress">オペレータのMacアドレス</param>
        /// <param name="groupId">オペレータのグループID</param>
        /// <param name="authorities">オペレータの権限ID</param>
        /// <param name="menuId">オペレータの認証メニューID</param>
        /// <param name="patternList">オペレータのパターンIDリスト</param>
        public void SetData(int operatorId, int divisionId, string divisionName, string prefixName,
            Authority authorityId, string operatorCode, string operatorName, string operatorKana, string loginId,
            string password, string mapLoginId, string mapPassword, string macAddress, int groupId, int authorities,
            int menuId, IEnumerable<int> patternList)
        {
            // Writes the backing fields directly, so no change notifications fire for them, even
            // for AuthorityId; only the Sender assignment at the end notifies.
            _OperatorId = operatorId;
            _DivisionId = divisionId;
            _DivisionName = divisionName;
            _PrefixName = prefixName;
            _AuthorityId = authorityId;
            _OperatorCode = operatorCode;
            _OperatorName = operatorName;
            _OperatorKana = operatorKana;
            _LoginId = loginId;
            _Password = password;
            _MapLoginId = mapLoginId;
            _MapPassword = mapPassword;
            _MacAddress = macAddress;
            _GroupId = groupId;
            // The int is cast to AuthorityType without a range check.
            _Authorities = (AuthorityType) authorities;
            _MenuId = menuId;
            _PatternIdList = patternList;
            // Must stay last: GetSender queries by OperatorId, which is correct only after
            // _OperatorId is assigned above. A database error here escapes SetData after all the
            // other fields have already been set.
            Sender = GetSender();
        }

        /// <summary>
        ///     オペレータMacアドレスをアップデートする
        /// </summary>
        /// <param name="macAddress">Macアドレス</param>
        public bool UpdateMacAddress(string macAddress)
        {
            var result = false;

            // Same transaction pattern as ClearMacAddress, writing the given address for
            // _OperatorId.
            using (var mySqlFacade = MySqlFacade.Create(ConnectionInfo.ConnectionString))
            {
                try
                {
                    mySqlFacade.BeginTransaction(IsolationLevel.RepeatableRead);
                    mySqlFacade.ExecuteNonQuery(BaseUpdater.GetUpdateMacAddress(_OperatorId, macAddress));
                    mySqlFacade.Commit();
                    // The in-memory copy takes the new value only after Commit, so it still
                    // matches the database if anything before this fails.
                    _MacAddress = macAddress;
                    result = true;
                }
                catch (Exception ex)
                {
                    // On failure the write is rolled back, an error dialog is shown, and false is
                    // returned with the previous _MacAddress kept.
                    mySqlFacade.Rollback();
                    using (var owner = new Form {TopMost = true})
                        MessageBox.Show(owner,
                            "MACアドレスの書き込みに失敗しました。" + System.Environment.NewLine + ex.Message,
                            CommonModule.GetCurrentMethodName(MethodBase.GetCurrentMethod()),
                            MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
            }

            return result;
        }
    }
}

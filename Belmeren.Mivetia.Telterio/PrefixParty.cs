/*
 * Reads, deletes and upserts rows of m_prefix_party, each linking a prefix code to three customer
 * ids (client, receipt and account) in m_kokyaku, and defines PrefixParty, the bindable row
 * object. Every parameterless overload opens a MySqlFacade from ConnectionInfo.ConnectionString,
 * delegates to the overload that takes a facade, and disposes the facade afterwards, so callers
 * that pass their own facade can share one connection. The list Create fills items with customer
 * codes joined in. Delete removes the items flagged through IsChecked. Update turns customer codes
 * into ids, validates every item, then upserts and writes each database id back into its item, all
 * inside one transaction.
 */
using Livet;
using MySql.Data.MySqlClient;
using Belmeren.Database;
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Data;
using System.Linq;
using System.Reflection;
using System.Text;

namespace Belmeren.Mivetia.Telterio
{
    /// <summary>
    /// Static entry points that work on whole lists of PrefixParty items, as opposed to the
    /// single-row lookup on PrefixParty itself.
    /// </summary>
    public static class PrefixParties
    {
        public static ObservableCollection<PrefixParty> Create()
        {
            using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
            {
                return Create(db);
            }
        }

        /// <summary>
        /// Runs one joined query and maps each row to a new item, so the caller gets a fresh
        /// collection that has no link to any earlier one.
        /// </summary>
        public static ObservableCollection<PrefixParty> Create(MySqlFacade db)
        {
            var result = new ObservableCollection<PrefixParty>();

            var sql = new StringBuilder();
            // The helper writes into the builder before any SQL text, so whatever it adds comes
            // first in the statement.
            DbModule.SetMethodAndDatabaseName(sql, MethodBase.GetCurrentMethod());
            sql.AppendLine("select ");
            sql.AppendLine("    mpp.id, ");
            sql.AppendLine("    mpp.client_id, ");
            // The joins are left joins, so a party whose customer id has no m_kokyaku row is still
            // listed, and coalesce turns the missing code from NULL into ''. For example, a
            // client_id with no matching customer gives ClientCode "".
            sql.AppendLine("    coalesce(mc.kokyaku_code, '') as client_code, ");
            sql.AppendLine("    mpp.prefix_code, ");
            sql.AppendLine("    mpp.receipt_id, ");
            sql.AppendLine("    coalesce(mr.kokyaku_code, '') as receipt_code, ");
            sql.AppendLine("    mpp.account_id, ");
            sql.AppendLine("    coalesce(ma.kokyaku_code, '') as account_code, ");
            sql.AppendLine("    mpp.note, ");
            sql.AppendLine("    mpp.created_at, ");
            sql.AppendLine("    mpp.updated_at ");
            sql.AppendLine("from m_prefix_party mpp ");
            sql.AppendLine("left join m_kokyaku mc on mc.id = mpp.client_id ");
            sql.AppendLine("left join m_kokyaku mr on mr.id = mpp.receipt_id ");
            sql.AppendLine("left join m_kokyaku ma on ma.id = mpp.account_id ");
            // Sorting by prefix code and then by id gives a stable order even when two rows share
            // a prefix code.
            sql.AppendLine("order by mpp.prefix_code, mpp.id; ");

            using (var cmd = new MySqlCommand(sql.ToString()))
            {
                using (var dt = db.GetDataTable(cmd))
                {
                    foreach (DataRow row in dt.AsEnumerable())
                    {
                        // IsChecked starts false, so a freshly loaded list has nothing marked for
                        // Delete.
                        result.Add(new PrefixParty
                        {
                            Id = row.ToInt32("id"),
                            ClientId = row.ToInt32("client_id"),
                            ClientCode = row.Field<string>("client_code") ?? string.Empty,
                            PrefixCode = row.Field<string>("prefix_code") ?? string.Empty,
                            ReceiptId = row.ToInt32("receipt_id"),
                            ReceiptCode = row.Field<string>("receipt_code") ?? string.Empty,
                            AccountId = row.ToInt32("account_id"),
                            AccountCode = row.Field<string>("account_code") ?? string.Empty,
                            Note = row.Field<string>("note") ?? string.Empty,
                            CreatedAt = row.ToDateTime("created_at"),
                            UpdatedAt = row.ToDateTime("updated_at"),
                            IsChecked = false
                        });
                    }
                }
            }

            return result;
        }

        /// <summary>
        /// Delete the items whose IsChecked == true. Id == 0 items are skipped.
        /// Overload that creates its own MySqlFacade.
        /// </summary>
        public static int Delete(IEnumerable<PrefixParty> items, int operatorId)
        {
            // A null list returns 0 before any connection is opened.
            if (items == null) return 0;
            using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
            {
                return Delete(db, items, operatorId);
            }
        }

        /// <summary>
        /// Delete the items whose IsChecked == true. Id == 0 items are skipped.
        /// Runs in its own transaction.
        /// </summary>
        public static int Delete(MySqlFacade db, IEnumerable<PrefixParty> items, int operatorId)
        {
            if (db == null)
                throw new ArgumentNullException(nameof(db));
            if (items == null) return 0;

            // Only checked items that already have a database id are deleted. For example, from
            // items with Id 5 (checked), Id 0 (checked) and Id 7 (unchecked), only Id 5 is
            // targeted.
            var targets = items
                .Where(p => p != null && p.IsChecked && p.Id != 0)
                .ToList();
            // Returning here means no transaction is started when there is nothing to delete.
            if (!targets.Any()) return 0;

            var sql = new StringBuilder();
            DbModule.SetMethodAndDatabaseName(sql, MethodBase.GetCurrentMethod());
            sql.AppendLine("delete from m_prefix_party where id = @id;");

            int affected = 0;

            using (var cmd = new MySqlCommand(sql.ToString()))
            {
                // One transaction covers every delete, so if any statement fails the earlier
                // deletes in the batch are undone too.
                db.BeginTransaction();
                try
                {
                    foreach (var p in targets)
                    {
                        // A single command object is reused for every item, so the previous @id
                        // must be cleared before the next one is added.
                        cmd.Parameters.Clear();
                        cmd.Parameters.AddWithValue("@id", p.Id);
                        // The reported row counts are summed, so an id that no longer exists adds
                        // 0, and the result can be lower than the number of targets.
                        affected += db.ExecuteNonQuery(cmd);
                    }
                    db.Commit();
                }
                catch
                {
                    // The rollback runs before the exception is rethrown, so the caller still sees
                    // the original error.
                    db.Rollback();
                    throw;
                }
            }

            return affected;
        }

        /// <summary>
        /// Update (UPSERT) items.
        /// Overload that creates its own MySqlFacade.
        /// </summary>
        public static int Update(IEnumerable<PrefixParty> items, int operatorId)
        {
            // A null list returns 0 without opening a connection.
            if (items == null) return 0;
            using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
            {
                return Update(db, items, operatorId);
            }
        }

        /// <summary>
        /// Update with client-code/receipt-code/account-code lookup.
        /// When the item has ClientId=0 but ClientCode is set (and likewise
        /// for receipt/account), the id is resolved from m_kokyaku in one batch
        /// before the upsert. Throws InvalidOperationException if a code refers
        /// to a missing or already-deleted customer.
        /// </summary>
        public static int Update(MySqlFacade db, IEnumerable<PrefixParty> items, int operatorId)
        {
            if (db == null)
                throw new ArgumentNullException(nameof(db));
            if (items == null) return 0;

            // An empty list also returns before the transaction starts.
            if (!items.Any()) return 0;

            // The transaction is opened before the code lookup, so the lookup, the validation and
            // the upserts all share it. Any exception, including the validation errors below,
            // reaches the rollback.
            db.BeginTransaction();
            try
            {
                // Resolve customer codes to ids for records without an id.
                var clientCodes = items
                    .Where(t => t.ClientId == 0)
                    .Select(t => t.ClientCode?.Trim())
                    .Where(c => !string.IsNullOrEmpty(c))
                    .Distinct()
                    .ToList();

                // Codes are collected only for items whose id is still 0. An item that already has
                // an id keeps it, even if its code text differs.
                var receiptCodes = items
                    .Where(t => t.ReceiptId == 0)
                    .Select(t => t.ReceiptCode?.Trim())
                    .Where(c => !string.IsNullOrEmpty(c))
                    .Distinct()
                    .ToList();

                var accountCodes = items
                    .Where(t => t.AccountId == 0)
                    .Select(t => t.AccountCode?.Trim())
                    .Where(c => !string.IsNullOrEmpty(c))
                    .Distinct()
                    .ToList();

                // The three code lists are merged because one customer can fill more than one
                // role. For example, client "A1", receipt "B2" and account "A1" give a single
                // lookup of ["A1", "B2"].
                var allCodes = clientCodes.Concat(receiptCodes).Concat(accountCodes).Distinct().ToList();

                // The map ignores case, so a code typed as "a1" finds the row stored as "A1".
                var codeToId = new Dictionary<string, int>(StringComparer.OrdinalIgnoreCase);
                if (allCodes.Any())
                {
                    var lookupSql = new StringBuilder();
                    DbModule.SetMethodAndDatabaseName(lookupSql, MethodBase.GetCurrentMethod());
                    // All codes are fetched in one query through numbered parameters. For example,
                    // three codes give "@c0, @c1, @c2", and the values are bound below rather than
                    // written into the SQL text.
                    lookupSql.AppendLine("select kokyaku_code, id from m_kokyaku where kokyaku_code in (");
                    for (int i = 0; i < allCodes.Count; i++)
                    {
                        if (i != 0) lookupSql.Append(", ");
                        lookupSql.AppendFormat("@c{0}", i);
                    }
                    // Customers whose sakujo_flg is not 0 are not returned, so a code that points
                    // at one of them is reported as not found in the loop below.
                    lookupSql.AppendLine(") and sakujo_flg = 0;");

                    using (var lookupCmd = new MySqlCommand(lookupSql.ToString()))
                    {
                        for (int i = 0; i < allCodes.Count; i++)
                        {
                            lookupCmd.Parameters.AddWithValue(string.Format("@c{0}", i), allCodes[i]);
                        }
                        using (var lookupDt = db.GetDataTable(lookupCmd))
                        {
                            foreach (DataRow row in lookupDt.Rows)
                            {
                                string code = row.Field<string>("kokyaku_code");
                                int id = row.ToInt32("id");
                                // If several rows share a code, or differ only in case, the first
                                // row returned is the one used.
                                if (!string.IsNullOrEmpty(code) && !codeToId.ContainsKey(code))
                                {
                                    codeToId[code] = id;
                                }
                            }
                        }
                    }
                }

                // This loop fills in every id that is still 0 from its trimmed code. A blank code
                // or an unknown code throws, and the message names the item's prefix code.
                foreach (var p in items)
                {
                    if (p.ClientId == 0)
                    {
                        var code = (p.ClientCode ?? string.Empty).Trim();
                        if (string.IsNullOrEmpty(code))
                        {
                            throw new InvalidOperationException(
                                "依頼主コードが未設定のレコードがあります (prefix: '" + p.PrefixCode + "').");
                        }
                        int resolved;
                        if (!codeToId.TryGetValue(code, out resolved))
                        {
                            throw new InvalidOperationException(
                                "依頼主コード '" + code + "' に該当する顧客が見つかりません (prefix: '" + p.PrefixCode + "').");
                        }
                        // The resolved id is written into the item itself. It stays there even if
                        // a later step throws and the database work is rolled back.
                        p.ClientId = resolved;
                    }

                    // Same resolution for the receipt customer, using the same shared code map.
                    if (p.ReceiptId == 0)
                    {
                        var code = (p.ReceiptCode ?? string.Empty).Trim();
                        if (string.IsNullOrEmpty(code))
                        {
                            throw new InvalidOperationException(
                                "荷受先コードが未設定のレコードがあります (prefix: '" + p.PrefixCode + "').");
                        }
                        int resolved;
                        if (!codeToId.TryGetValue(code, out resolved))
                        {
                            throw new InvalidOperationException(
                                "荷受先コード '" + code + "' に該当する顧客が見つかりません (prefix: '" + p.PrefixCode + "').");
                        }
                        p.ReceiptId = resolved;
                    }

                    // Same resolution for the account customer.
                    if (p.AccountId == 0)
                    {
                        var code = (p.AccountCode ?? string.Empty).Trim();
                        if (string.IsNullOrEmpty(code))
                        {
                            throw new InvalidOperationException(
                                "請求先コードが未設定のレコードがあります (prefix: '" + p.PrefixCode + "').");
                        }
                        int resolved;
                        if (!codeToId.TryGetValue(code, out resolved))
                        {
                            throw new InvalidOperationException(
                                "請求先コード '" + code + "' に該当する顧客が見つかりません (prefix: '" + p.PrefixCode + "').");
                        }
                        p.AccountId = resolved;
                    }
                }

                // Every item is checked before anything is inserted, so one bad item stops the
                // whole batch. PrefixCode is checked only here, and a blank one is rejected.
                foreach (var p in items)
                {
                    if (p.ClientId == 0)
                    {
                        throw new InvalidOperationException(
                            "ClientId が未設定のアイテムがあります (prefix: '" + p.PrefixCode + "').");
                    }
                    if (string.IsNullOrWhiteSpace(p.PrefixCode))
                    {
                        throw new InvalidOperationException("PrefixCode が未設定のアイテムがあります.");
                    }
                    if (p.ReceiptId == 0)
                    {
                        throw new InvalidOperationException(
                            "ReceiptId が未設定のアイテムがあります (prefix: '" + p.PrefixCode + "').");
                    }
                    if (p.AccountId == 0)
                    {
                        throw new InvalidOperationException(
                            "AccountId が未設定のアイテムがあります (prefix: '" + p.PrefixCode + "').");
                    }
                }

                var sql = new StringBuilder();
                DbModule.SetMethodAndDatabaseName(sql, MethodBase.GetCurrentMethod());
                sql.AppendLine("insert into m_prefix_party (");
                sql.AppendLine("    client_id, prefix_code, receipt_id, account_id, note, created_at, updated_at");
                sql.AppendLine(") values (");
                // Both timestamps come from the server clock. created_at is not in the update list
                // below, so an existing row keeps its original creation time.
                sql.AppendLine("    @client_id, @prefix_code, @receipt_id, @account_id, @note, now(), now()");
                sql.AppendLine(")");
                // When the insert collides with an existing unique key, the existing row is
                // updated instead of a second row being added.
                sql.AppendLine("on duplicate key update ");
                // Setting id through LAST_INSERT_ID(id) makes last_insert_id() return the existing
                // row's id after an update, just as it returns the new id after an insert.
                sql.AppendLine("    id = LAST_INSERT_ID(id), ");
                sql.AppendLine("    receipt_id = values(receipt_id), ");
                sql.AppendLine("    account_id = values(account_id), ");
                sql.AppendLine("    note = values(note), ");
                sql.AppendLine("    updated_at = now();");

                int affected = 0;

                using (var cmd = new MySqlCommand(sql.ToString()))
                {
                    foreach (var p in items)
                    {
                        cmd.Parameters.Clear();
                        cmd.Parameters.AddWithValue("@client_id", p.ClientId);
                        // A null PrefixCode cannot reach this point, because the validation loop
                        // rejects blank codes; the fallback only guards the parameter value.
                        cmd.Parameters.AddWithValue("@prefix_code", p.PrefixCode ?? string.Empty);
                        cmd.Parameters.AddWithValue("@receipt_id", p.ReceiptId);
                        cmd.Parameters.AddWithValue("@account_id", p.AccountId);
                        // An empty note is stored as NULL, and both Create methods read NULL back
                        // as "", so the value round-trips.
                        cmd.Parameters.AddWithValue("@note", !string.IsNullOrEmpty(p.Note) ? (object)p.Note : DBNull.Value);

                        int rows = db.ExecuteNonQuery(cmd);
                        // MySQL reports 1 for an inserted row and 2 for an updated one, so the
                        // code counts items rather than rows. For example, one new item and two
                        // updated ones give raw counts of 1+2+2=5 but a result of 3.
                        if (rows > 0) affected++;

                        // Read back LAST_INSERT_ID so the item carries the id
                        // of the inserted or updated row.
                        var lastIdObj = db.ExecuteScalar("select last_insert_id();");
                        // A null result or a value that cannot be converted leaves lastId at 0,
                        // and then the item's Id is not changed.
                        if (lastIdObj != null && lastIdObj != DBNull.Value)
                        {
                            int lastId;
                            try
                            {
                                lastId = Convert.ToInt32(lastIdObj);
                            }
                            catch
                            {
                                lastId = 0;
                            }
                            if (lastId != 0)
                                p.Id = lastId;
                        }
                    }
                }

                // The commit happens only after every item has been upserted and its id read back.
                db.Commit();
                return affected;
            }
            catch
            {
                // Rolling back undoes the upserts, but the ids already written into items are not
                // reset.
                db.Rollback();
                throw;
            }
        }
    }

    /// <summary>
    /// Bindable row object. Each setter goes through Livet's RaisePropertyChangedIfSet, so a grid
    /// bound to these properties is notified when a value changes.
    /// </summary>
    public class PrefixParty : NotificationObject
    {
        private int _id;
        /// <summary>ID PK. New records are Id=0.</summary>
        public int Id
        {
            get { return _id; }
            set
            {
                RaisePropertyChangedIfSet(ref _id, value, null, nameof(Id));
            }
        }

        private int _accountId;
        /// <summary>顧客ID (m_kokyaku.id) — 請求先ID。</summary>
        public int AccountId
        {
            get { return _accountId; }
            set
            {
                RaisePropertyChangedIfSet(ref _accountId, value, null, nameof(AccountId));
            }
        }

        /// <summary>
        /// Filled by PrefixParties.Create from the customer join. Update reads it only while
        /// AccountId is 0.
        /// </summary>
        private string _accountCode;
        /// <summary>請求先コード (m_kokyaku.kokyaku_code の非永続化補助)。</summary>
        public string AccountCode
        {
            get { return _accountCode; }
            set
            {
                RaisePropertyChangedIfSet(ref _accountCode, value, null, nameof(AccountCode));
            }
        }

        /// <summary>
        /// Filled by PrefixParties.Create from the customer join. Update reads it only while
        /// ClientId is 0.
        /// </summary>
        private string _clientCode;
        /// <summary>依頼主コード (m_kokyaku.kokyaku_code の非永続化補助)。</summary>
        public string ClientCode
        {
            get { return _clientCode; }
            set
            {
                RaisePropertyChangedIfSet(ref _clientCode, value, null, nameof(ClientCode));
            }
        }

        private int _clientId;
        /// <summary>顧客ID (m_kokyaku.id) — 依頼主ID。</summary>
        public int ClientId
        {
            get { return _clientId; }
            set
            {
                RaisePropertyChangedIfSet(ref _clientId, value, null, nameof(ClientId));
            }
        }

        private string _prefixCode;
        /// <summary>プレフィックスコード。</summary>
        public string PrefixCode
        {
            get { return _prefixCode; }
            set
            {
                RaisePropertyChangedIfSet(ref _prefixCode, value, null, nameof(PrefixCode));
            }
        }

        private int _receiptId;
        /// <summary>顧客ID (m_kokyaku.id) — 荷受先ID。</summary>
        public int ReceiptId
        {
            get { return _receiptId; }
            set
            {
                RaisePropertyChangedIfSet(ref _receiptId, value, null, nameof(ReceiptId));
            }
        }

        /// <summary>
        /// Filled by PrefixParties.Create from the customer join. Update reads it only while
        /// ReceiptId is 0.
        /// </summary>
        private string _receiptCode;
        /// <summary>荷受先コード (m_kokyaku.kokyaku_code の非永続化補助)。</summary>
        public string ReceiptCode
        {
            get { return _receiptCode; }
            set
            {
                RaisePropertyChangedIfSet(ref _receiptCode, value, null, nameof(ReceiptCode));
            }
        }

        private string _note;
        /// <summary>備考.</summary>
        public string Note
        {
            get { return _note; }
            set
            {
                RaisePropertyChangedIfSet(ref _note, value, null, nameof(Note));
            }
        }

        private DateTime _createdAt;
        /// <summary>作成日時.</summary>
        public DateTime CreatedAt
        {
            get { return _createdAt; }
            set
            {
                RaisePropertyChangedIfSet(ref _createdAt, value, null, nameof(CreatedAt));
            }
        }

        private DateTime _updatedAt;
        /// <summary>最終更新日時.</summary>
        public DateTime UpdatedAt
        {
            get { return _updatedAt; }
            set
            {
                RaisePropertyChangedIfSet(ref _updatedAt, value, null, nameof(UpdatedAt));
            }
        }

        private bool _isChecked;
        /// <summary>DataGrid の選択フラグ (Delete 対象). DB non-persistent.</summary>
        public bool IsChecked
        {
            get { return _isChecked; }
            set
            {
                RaisePropertyChangedIfSet(ref _isChecked, value, null, nameof(IsChecked));
            }
        }

        /// <summary>コードビハインド等の参照用の表示文字列.</summary>
        public string DisplayText => $"{PrefixCode} 依頼主:{ClientId} 荷受:{ReceiptId} 請求:{AccountId}";

        /// <summary>
        /// Look up the m_prefix_party row by PrefixCode.
        /// Returns null if not found.
        /// </summary>
        public static PrefixParty Create(string prefixCode)
        {
            using (var db = MySqlFacade.Create(ConnectionInfo.ConnectionString))
            {
                return Create(db, prefixCode);
            }
        }

        /// <summary>
        /// Looks up a single party by its exact prefix code, using the facade the caller passes in.
        /// </summary>
        public static PrefixParty Create(MySqlFacade db, string prefixCode)
        {
            var sql = new StringBuilder();
            DbModule.SetMethodAndDatabaseName(sql, MethodBase.GetCurrentMethod());
            sql.AppendLine("select ");
            sql.AppendLine("    mpp.id, ");
            sql.AppendLine("    mpp.client_id, ");
            sql.AppendLine("    mpp.prefix_code, ");
            sql.AppendLine("    mpp.receipt_id, ");
            sql.AppendLine("    mpp.account_id, ");
            sql.AppendLine("    mpp.note, ");
            sql.AppendLine("    mpp.created_at, ");
            sql.AppendLine("    mpp.updated_at ");
            sql.AppendLine("from m_prefix_party mpp ");
            sql.AppendLine("where mpp.prefix_code = @prefix_code ");
            // Only rows with is_deleted = 0 are considered, so a deleted row makes the method
            // return null.
            sql.AppendLine("  and mpp.is_deleted = 0 ");
            sql.AppendLine("limit 1; ");

            using (var cmd = new MySqlCommand(sql.ToString()))
            {
                // A null prefix code is sent as '', so it matches only a row stored with an empty
                // code.
                cmd.Parameters.AddWithValue("@prefix_code", prefixCode ?? string.Empty);
                using (var dt = db.GetDataTable(cmd))
                {
                    // Because of limit 1, at most one row comes back; an empty table result means
                    // no match.
                    var row = dt.AsEnumerable().FirstOrDefault();
                    if (row == null) return null;
                    // The three code properties are not set here and stay null, unlike the items
                    // built by PrefixParties.Create.
                    return new PrefixParty
                    {
                        Id = row.ToInt32("id"),
                        ClientId = row.ToInt32("client_id"),
                        PrefixCode = row.Field<string>("prefix_code") ?? string.Empty,
                        ReceiptId = row.ToInt32("receipt_id"),
                        AccountId = row.ToInt32("account_id"),
                        Note = row.Field<string>("note") ?? string.Empty,
                        CreatedAt = row.Field<DateTime>("created_at"),
                        UpdatedAt = row.Field<DateTime>("updated_at"),
                        IsChecked = false
                    };
                }
            }
        }
    }
}

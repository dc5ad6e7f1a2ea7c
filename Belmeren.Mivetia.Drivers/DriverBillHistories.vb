' Reads, soft-deletes and updates rider bill history records in MySQL. Create runs the selector
' query for a date range and loads the allowances for all returned bill ids in one call. It then
' builds one DriverBillHistory per row, giving each its own allowances and the tax rate for the
' range's end date. Delete and Update act on these same history objects after the user edits them:
' Delete takes the checked ones, and Update takes the ones whose payment date or paid flag
' changed. Each sends all its statements as one command inside a single RepeatableRead
' transaction.
Imports System.Collections.ObjectModel
Imports System.Data
Imports System.Reflection
Imports System.Text
Imports MySql.Data.MySqlClient
Imports Belmeren.Database
Imports Belmeren.dss.Business
Imports Belmeren.dss.Forms2
Imports Belmeren.Mivetia.Common
Imports Belmeren.Tools.Utilities

''' <summary>扱い下払請求クラスのテーブル処理クラスです。</summary>
Public NotInheritable Class DriverBillHistories

    ''' <summary>下払請求履歴リストを生成する</summary>
    ''' <param name="beginDate">対象開始日付</param>
    ''' <param name="endDate">対象終了日付</param>
    ''' <param name="riderId">ライダーIDを指定しない場合は、Nothingを設定します</param>
    ''' <param name="isIssue">発行済データを対象とする場合はTrue(1)。非発行データを対象とする場合はFalse(0)</param>
    Public Shared Function Create(
                                 ByVal beginDate As DateTime,
                                 ByVal endDate As DateTime,
                                 ByVal riderId As Integer?,
                                 Optional ByVal isIssue As Boolean = True) As ObservableCollection(Of DriverBillHistory)

        Dim bills As New ObservableCollection(Of DriverBillHistory)
        Dim dt As DataTable = Nothing
        ' Both Using blocks close before any row is read, so the command and the facade are
        ' disposed once the DataTable is filled; the table stays usable afterwards.
        Using command As MySqlCommand = DriverBillSelector.GetDriverBillHistory(beginDate, endDate, riderId, isIssue)
            Using db As MySqlFacade = MySqlFacade.Create(Database.ConnectionInfo.ConnectionString)
                dt = db.GetDataTable(command)
            End Using
        End Using

        ' A single Tax object built from endDate supplies the rate for every bill in the result,
        ' even for bills whose own dates fall earlier in the range.
        Dim tax As Tax = Tax.Create(endDate)

        ' 下払請求IDを収集 
        Dim billids As IEnumerable(Of Integer) = dt.AsEnumerable.Select(Function(row) row.ToInt32("rider_seikyuu_id"))
        ' 下払請求に紐づく手当を収集
        Dim allowances As ObservableCollection(Of BillAllowance) = BillAllowances.GetHistories(billids)

        ' Each row yields one bill in query order, and IsHistory and IsIssued are set to True for
        ' each row whatever value isIssue had.
        For Each row As DataRow In dt.Rows
            Dim bill As New DriverBillHistory() With {
                .AccountGroup = row("charge_group").ToString,
                .AccountNumber = row("account_number").ToString,
                .BankCode = row("bank_code").ToString,
                .BranchCode = row("branch_code").ToString,
                .BillId = row.ToInt32("rider_seikyuu_id"),
                .DriverCode = row("rider_code").ToString,
                .DriverId = row.ToInt32("rider_id"),
                .DriverSales = row.ToDecimal("driver_sales"),
                .DriverType = row.ToInt32("driver_type"),
                .GroupId = row.ToInt32("group_id"),
                .IsHistory = True,
                .IsIssued = True,
                .IsOriginPaid = row.ToBool("is_paid"),
                .IsTaxInclude = row.ToBool("tax_included"),
                .BeginDate = row.ToDateTime("begin_date"),
                .EndDate = row.ToDateTime("end_date"),
                .SubmitDate = row.ToDateTime("submit_date"),
                .Memo = row("memo").ToString,
                .PayMemo = row("pay_memo").ToString,
                .Payee = GetPayee(row)
            }

            ' A NULL payment date leaves OriginPaymentDate as Nothing instead of reading the
            ' column as a date.
            If IsDBNull(row("payment_date")) Then
                bill.OriginPaymentDate = Nothing
            Else
                bill.OriginPaymentDate = row.ToDateTime("payment_date")
            End If

            ' 金額項目をセット
            bill.SetCharges(row, tax.Rate, allowances.Where(Function(a) a.BillId = bill.BillId))

            ' リストに追加
            bills.Add(bill)
        Next
        ' An empty result table gives an empty collection, not Nothing.
        Return bills
    End Function

    ''' <summary>支払先名</summary>
    Private Shared Function GetPayee(ByVal row As DataRow) As String
        Dim payee As String = row("bank_name").ToString
        ' An empty bank name returns an empty payee at once, so branch, deposit type and account
        ' number appear only when a bank name is present.
        If payee = "" Then
            Return payee
        End If
        payee &= String.Format(" {0}", row("branch_name"))
        ' deposit_type 0 appends 普通 and any other value appends 当座; for example bank X, branch Y,
        ' type 1 and account 1234567 give "X Y 当座 1234567".
        payee &= If(row.ToInt32("deposit_type") = 0, " 普通", " 当座")
        payee &= String.Format(" {0}", row("account_number"))
        Return payee
    End Function

    ''' <summary>下払請求の削除チェックされている下払請求を履歴のみ削除する。</summary>
    ''' <param name="bills">下払請求履歴リスト</param>
    ''' <param name="operatorInfo">オペレータ情報</param>
    ''' <returns>処理した件数</returns>
    Public Shared Function Delete(ByVal bills As IEnumerable(Of DriverBillHistory), ByVal operatorInfo As OperatorInfo) As Integer
        Dim result As Integer = 0
        Dim sql As New StringBuilder
        DbModule.SetMethodAndDatabaseName(sql, MethodBase.GetCurrentMethod)
        ' The three statements soft-delete the bill rows and physically remove their order links
        ' and allowances; they share one placeholder that is filled below by text replacement, not
        ' by a bound parameter.
        sql.AppendLine("-- 下払請求 論理削除 ")
        sql.AppendLine("update d_seikyuu_rider ")
        sql.AppendLine("	set  ")
        sql.AppendLine("		sakujo_flg = 1, ")
        sql.AppendLine("		update_date = now(), ")
        sql.AppendLine(String.Format("		update_operator_id = {0} ", operatorInfo.OperatorId))
        sql.AppendLine("where id in (@seikyuu_id); ")
        sql.AppendLine("-- 下払請求～伝票 物理削除 ")
        sql.AppendLine("delete from d_seikyuu_rider_to_denpyou ")
        sql.AppendLine("    where rider_seikyuu_id in (@seikyuu_id); ")
        sql.AppendLine("-- 下払請求手当 物理削除 ")
        sql.AppendLine("delete from d_seikyuu_driver_allowance ")
        sql.AppendLine("    where seikyuu_id in (@seikyuu_id); ")
        sql.AppendLine()

        ' 下払請求IDリストを生成
        Dim billIds = From bill As DriverBillHistory
                      In bills
                      Where bill.IsChecked
                      Select bill.BillId
        ' billIds is a deferred query over bills that Any, Join and Count each run again; when
        ' nothing is checked, no connection is opened and 0 is returned.
        If billIds.Any Then
            ' With checked ids 5 and 9, every placeholder becomes "5,9", so all three statements
            ' read in (5,9).
            Dim sqlText As String = sql.ToString.Replace("@seikyuu_id", String.Join(",", billIds))

            Using cmd As New MySqlCommand(sqlText)
                Using db As MySqlFacade = MySqlFacade.Create(Database.ConnectionInfo.ConnectionString)
                    Try
                        ' All three statements share one transaction, so a failure in any of them
                        ' also undoes the soft delete, and the exception is rethrown to the
                        ' caller.
                        db.BeginTransaction(IsolationLevel.RepeatableRead)
                        db.ExecuteNonQuery(cmd)
                        db.Commit()
                        ' The count returned is the number of checked bills, not the number of
                        ' rows the database reports as affected.
                        result = billIds.Count
                    Catch ex As Exception
                        db.Rollback()
                        Throw
                    End Try
                End Using
            End Using
        End If
        Return result
    End Function

    ''' <summary>変更された下払請求データを更新列スト</summary>
    Public Shared Sub Update(ByVal bills As IEnumerable(Of DriverBillHistory), ByVal operatorInfo As OperatorInfo)

        ' 変更されたアイテムを収集
        Dim sql As New StringBuilder
        DbModule.SetMethodAndDatabaseName(sql, MethodBase.GetCurrentMethod)
        Dim i As Integer = 0
        ' modifiedBills is a deferred query enumerated twice, once for the SQL text and once for
        ' the parameters; both passes must visit bills in the same order so that index i pairs
        ' each statement with its own values.
        Dim modifiedBills = From b As DriverBillHistory
                       In bills
                       Where b.IsModifiedPaymentDate OrElse b.IsModifiedPaid
        ' 下払請求のUpdate文作成
        For Each bill In modifiedBills

            sql.AppendLine("update d_seikyuu_rider ")
            sql.AppendLine("	set ")
            ' Each bill gets its own numbered placeholders; the third modified bill, with i = 2,
            ' uses @payment_date2, @is_paid2 and @seikyuu_id2.
            sql.AppendLine(String.Format("		payment_date = @payment_date{0:0}, ", i))
            sql.AppendLine(String.Format("		is_paid = @is_paid{0:0}, ", i))
            sql.AppendLine("		update_date = now(), ")
            sql.AppendLine(String.Format("		update_operator_id = {0} ", operatorInfo.OperatorId))
            sql.AppendLine(String.Format("where id = @seikyuu_id{0:0}; ", i))
            i += 1
        Next

        Using cmd As New MySqlCommand(sql.ToString)
            i = 0
            For Each bill In modifiedBills
                cmd.Parameters.AddWithValue(String.Format("@seikyuu_id{0:0}", i), bill.BillId)
                ' PaymentDate and IsPaid carry the current edited values and are bound as
                ' parameters, while the operator id is written into the text itself.
                cmd.Parameters.AddWithValue(String.Format("@payment_date{0:0}", i), bill.PaymentDate)
                cmd.Parameters.AddWithValue(String.Format("@is_paid{0:0}", i), bill.IsPaid)
                i += 1
            Next
            Using db As MySqlFacade = MySqlFacade.Create(Database.ConnectionInfo.ConnectionString)
                Try
                    ' All updates commit or roll back together, and after a rollback the exception
                    ' is rethrown.
                    db.BeginTransaction(IsolationLevel.RepeatableRead)
                    db.ExecuteNonQuery(cmd)
                    db.Commit()
                Catch ex As Exception
                    db.Rollback()
                    Throw
                End Try
            End Using
        End Using
    End Sub

End Class

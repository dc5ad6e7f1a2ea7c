' Batch actions on checked slip rows from an order list: flag deletion, bulk completion, bulk
' fixing, saving edited charges, saving edited fields and saving tag1. Each public method opens
' its own MySqlFacade connection, runs all of its SQL in one transaction, and commits or rolls
' back as a whole. Except Delete, they confirm with a MessageBox first and report failures in a
' MessageBox instead of throwing. The in-memory OrderRow state is changed only after a commit. The
' private helpers take the caller's open facade and a comma-joined id list, so they must run
' inside that caller's transaction.
Imports System.Reflection
Imports System.Text
Imports System.Windows
Imports MySql.Data.MySqlClient
Imports Belmeren.dss.Forms2.OperatorInfo
Imports Belmeren.Database
Imports Belmeren.Mivetia.Common
Imports Belmeren.Mivetia.Reports
Imports Belmeren.Tools.Utilities

Public NotInheritable Class OrderRows
    ''' <summary>
    ''' The private constructor means the class is never instantiated; every member is Shared.
    ''' </summary>
    Private Sub New()

    End Sub

    ''' <summary>
    ''' Returns the affected-row count from ExecuteNonQuery, or 0 when nothing qualifies. Errors are
    ''' rolled back and rethrown to the caller rather than shown.
    ''' </summary>
    Public Shared Function Delete(orders As IEnumerable(Of OrderRow), operatorId As Integer) As Integer
        ' Only checked slips with no 請求番号 are candidates; this query is deferred and is re-run by
        ' Any and by the loop below.
        Dim deleteTargetIds = orders.Where(Function(row) row.IsChecked AndAlso String.IsNullOrEmpty(row.請求番号)).
                Select(Function(row) row.伝票ID)
        ' Returning here also keeps the trimming below safe, since the id string then always has
        ' at least one id and a trailing comma.
        If Not deleteTargetIds.Any Then
            Return 0
        End If

        Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
            Try
                db.BeginTransaction()

                Dim deleteIds As String = ""
                For Each id In deleteTargetIds
                    deleteIds &= id.ToString & ","
                Next
                ' Drops the trailing comma, e.g. ids 5 and 8 give "5,8," and then "5,8".
                deleteIds = Left(deleteIds, deleteIds.Length - 1)

                ' フラグによる「削除」処理。物理削除はしない
                Dim sb = New StringBuilder
                SetMethodAndDatabaseName(sb, MethodBase.GetCurrentMethod)
                sb.AppendLine("update d_denpyou ")
                sb.AppendLine("set ")
                sb.AppendLine("	sakujo_flg = 1, ")
                sb.AppendLine("	update_date = NOW(), ")
                sb.AppendLine("	update_operator_id = @operator_id ")
                sb.AppendLine("where ")
                sb.AppendFormat("	id in ( {0} ) ", deleteIds)
                sb.AppendLine()
                ' The subquery does not refer to the outer row. If any listed slip is still linked
                ' to a live request (sakujo_flg = 0), no row is updated and 0 is returned.
                sb.AppendLine("    and not exists  ")
                sb.AppendLine("    (select  ")
                sb.AppendLine("        DS.id  ")
                sb.AppendLine("    from  ")
                sb.AppendLine("        d_seikyuu DS  ")
                sb.AppendLine("        inner join d_seikyuu_to_denpyou DS2D  ")
                sb.AppendLine("            on  DS.id = DS2D.seikyuu_id  ")
                sb.AppendLine("            and DS.sakujo_flg = 0 ")
                sb.AppendFormat("        inner join ( select id from d_denpyou DD where DD.id in ( {0} ) and sakujo_flg = 0 ) as D ", deleteIds)
                sb.AppendLine()
                sb.AppendLine("            on D.id = DS2D.denpyou_id); ")

                Using cmd1 As New MySqlCommand(sb.ToString)
                    cmd1.Parameters.AddWithValue("@operator_id", operatorId)
                    ' Assigning to the function name sets the return value; Commit still follows
                    ' before the method returns.
                    Delete = db.ExecuteNonQuery(cmd1)
                End Using
                db.Commit()
            Catch ex As Exception
                db.Rollback()
                Throw
            End Try
        End Using
    End Function

    ''' <summary>一括完了処理を行う</summary>
    Public Shared Sub SetFinished(orders As IEnumerable(Of OrderRow), operatorId As Integer)
        ' Status ids below 50 count as unfinished. The query is deferred, so every later use
        ' re-applies this filter to the current row state.
        Dim targetList = orders.Where(Function(row) row.IsChecked AndAlso row.配送状態ID < 50)
        If Not targetList.Any Then
            MessageBox.Show("未完了伝票が存在しないため、一括完了処理は行えません。", "一括完了")
            Return
        End If
        ' Defaulting to No means a stray Enter does not start the update.
        If MessageBox.Show("チェックされている未完了伝票を一括完了します。よろしいですか?", "一括完了",
                         MessageBoxButton.YesNo, MessageBoxImage.None, MessageBoxResult.No) = MessageBoxResult.No Then
            Return
        End If

        ' Stays False unless Commit succeeds, so a rollback leaves every row's in-memory status
        ' and check mark untouched.
        Dim isDone As Boolean
        Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
            Try
                db.BeginTransaction()

                ' Ids are numeric and joined with commas, e.g. "3,7,9", for the IN lists built by
                ' the helpers.
                Dim targetIds As String = String.Join(",", targetList.Select(Function(row) row.伝票ID))
                ' Status is written before the completion date. Both sit in the same transaction,
                ' so neither persists without the other.
                UpdateStatus(db, targetIds, operatorId, SlipStatus.完了)
                UpdateFixDate(db, targetIds)

                db.Commit()
                isDone = True
            Catch ex As Exception
                db.Rollback()
                MessageBox.Show($"未完了伝票の一括完了に失敗しました。{vbCrLf}{ex.Message}",
                                CommonModule.GetCurrentMethodName(MethodBase.GetCurrentMethod), MessageBoxButton.OK, MessageBoxImage.Exclamation)
            End Try
        End Using

        If isDone Then
            ' Counted before the loop, because clearing IsChecked makes the deferred filter
            ' exclude these rows; counting afterwards would give 0.
            Dim finishedCount = targetList.Count
            For Each order In targetList
                order.SetFinishedStatus()
                order.IsChecked = False
            Next
            MessageBox.Show($"{finishedCount} 件の伝票を完了しました。", "一括完了")
        End If
    End Sub

    ''' <summary>一括確定処理を行う</summary>
    Public Shared Sub SetFixed(orders As IEnumerable(Of OrderRow), operatorId As Integer)
        '未完了の伝票を確定しようとする可能性もゼロではないので、確実に[完了]ステータスのもののフラグを
        '確認する
        Dim targetList = orders.Where(Function(row) row.IsChecked AndAlso row.配送状態ID = SlipStatus.完了)
        ' Only rows whose status equals 完了 are fixed, so a checked unfinished row is silently left
        ' out rather than rejected.
        If Not targetList.Any Then
            MessageBox.Show("完了伝票が存在しないため、一括確定処理は行えません。", "一括確定")
            Return
        End If
        If MessageBox.Show("チェックされている完了伝票を確定します。よろしいですか?", "一括確定",
                         MessageBoxButton.YesNo, MessageBoxImage.None, MessageBoxResult.No) = MessageBoxResult.No Then
            Return
        End If

        Dim isDone As Boolean
        Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
            Try
                db.BeginTransaction()

                Dim targetIds As String = String.Join(",", targetList.Select(Function(row) row.伝票ID))
                ' Order within the transaction: status, completion date when missing, the customer
                ' flag, then rider sales copied from the charges. A failure in any step rolls back
                ' all four.
                UpdateStatus(db, targetIds, operatorId, SlipStatus.確定)
                UpdateFixDate(db, targetIds)
                UpdateCustomerFixedFlag(db, targetIds, operatorId)
                UpdateDriverSales(db, targetList)

                db.Commit()
                isDone = True
            Catch ex As Exception
                db.Rollback()
                MessageBox.Show($"完了伝票の確定に失敗しました。{vbCrLf}{ex.Message}",
                                CommonModule.GetCurrentMethodName(MethodBase.GetCurrentMethod), MessageBoxButton.OK, MessageBoxImage.Exclamation)
            End Try
        End Using

        If isDone Then
            ' Taken before the loop for the same reason as in SetFinished: unchecking the rows
            ' empties the deferred filter.
            Dim fixedCount = targetList.Count
            For Each order In targetList
                order.SetFixedStatus()
                order.IsChecked = False
            Next
            MessageBox.Show($"{fixedCount} 件の完了伝票を確定しました。", "一括確定")
        End If
    End Sub

    ''' <summary>一括料金変更を行う</summary>
    Public Shared Sub UpdateCharge(orders As IEnumerable(Of OrderRow), operatorId As Integer)
        ' The Select is an identity projection; the result is still a deferred query over checked
        ' and modified rows.
        Dim targetOrders = orders.Where(Function(row) row.IsChecked AndAlso row.IsModified).
                Select(Function(row) row)
        ' Holds the number of slips to save, not columns; the success message reports this value.
        Dim columnCount = targetOrders.Count
        If columnCount = 0 Then
            MessageBox.Show("料金を変更した伝票が存在しないため、変更の保存はできません。", "料金変更")
            Exit Sub
        End If

        If MessageBox.Show("チェックされた伝票の料金変更を保存します。よろしいですか?", "料金変更",
                           MessageBoxButton.YesNo, MessageBoxImage.None, MessageBoxResult.No) = MessageBoxResult.No Then
            Exit Sub
        End If

        Dim isSucceed As Boolean
        ' A list snapshot, so clearing IsModified after the save does not shrink the set being
        ' walked.
        Dim savedOrders = targetOrders.ToList
        ' Collects the slips whose charge rows were actually written, so only those get their
        ' baseline reset after commit.
        Dim originTargets As New List(Of OrderRow)
        Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
            Try
                db.BeginTransaction()

                For Each target In savedOrders
                    Dim sql As StringBuilder = New StringBuilder
                    SetMethodAndDatabaseName(sql, MethodBase.GetCurrentMethod)
                    ' All existing charge rows of the slip are removed first; the write below then
                    ' inserts the edited set instead of merging with old rows.
                    sql.AppendLine("delete from d_denpyou_ryoukin ")
                    sql.AppendLine("where denpyou_id = @denpyou_id; ")
                    Using cmd = New MySqlCommand(sql.ToString)
                        cmd.Parameters.AddWithValue("@denpyou_id", target.伝票ID)
                        db.ExecuteNonQuery(cmd)
                    End Using

                    ' Keys the in-memory charge table on its first two columns before it is handed
                    ' to UpdateTable.
                    target.ChargeTable.PrimaryKey = {target.ChargeTable.Columns(0), target.ChargeTable.Columns(1)}
                    ' The edited charges become the new baseline only when at least one row was
                    ' written and the transaction is committed. A copy is written, so the slip's
                    ' own rows stay unsaved and a retry after a rollback writes them again.
                    If db.UpdateTable(target.ChargeTable.Copy(), OrderSelector.GetOrderCharge(target.伝票ID)) <> 0 Then
                        originTargets.Add(target)
                    End If

                    ' The slip's update stamp is set even when no charge row was written.
                    UpdateOperator(db, target.伝票ID, operatorId)
                Next

                db.Commit()
                isSucceed = True
            Catch ex As Exception
                db.Rollback()
                MessageBox.Show($"料金変更の保存に失敗しました。{vbCrLf}{ex.Message}",
                                CommonModule.GetCurrentMethodName(MethodBase.GetCurrentMethod), MessageBoxButton.OK, MessageBoxImage.Exclamation)
            End Try
        End Using
        ' IsModified is cleared on every saved slip, but SetOriginCharge runs only for those in
        ' originTargets.
        If isSucceed Then
            For Each target In savedOrders
                target.IsModified = False
                If originTargets.Contains(target) Then
                    target.SetOriginCharge()
                End If
            Next
            MessageBox.Show($"{columnCount} 件の変更内容を保存しました。", "料金変更")
        End If
    End Sub

    ''' <summary>
    ''' Flags customers linked to the given slips through d_denpyou_kokyaku; the return value counts
    ''' only customers that were still 0.
    ''' </summary>
    Private Shared Function UpdateCustomerFixedFlag(db As MySqlFacade, ids As String, operatorId As Integer) As Integer
        UpdateCustomerFixedFlag = 0

        Dim sql = New StringBuilder
        SetMethodAndDatabaseName(sql, MethodBase.GetCurrentMethod)
        sql.AppendLine("-- 新規顧客の場合、確定フラグを 1 に設定しておく ")
        sql.AppendLine("update m_kokyaku ")
        sql.AppendLine("set ")
        sql.AppendLine("	kakutei_flg = 1, ")
        sql.AppendLine("	update_date = now(), ")
        sql.AppendLine("	update_operator_id = @operator_id ")
        sql.AppendLine("where  ")
        ' The subquery maps slip ids to customer ids, so a customer shared by several slips is
        ' updated once.
        sql.AppendLine("	id in (select ddk.kokyaku_id ")
        sql.AppendLine("		from d_denpyou_kokyaku ddk ")
        sql.AppendLine($"		    where ddk.denpyou_id in ({ids}) ) ")
        sql.AppendLine("   and kakutei_flg = 0 ")
        Using cmd = New MySqlCommand(sql.ToString)
            cmd.Parameters.AddWithValue("@operator_id", operatorId)
            UpdateCustomerFixedFlag = db.ExecuteNonQuery(cmd)
        End Using
    End Function

    ''' <summary>
    ''' Fills rider sales from the slip's charge rows in the database, then copies the stored rider
    ''' sales back onto the OrderRow objects. Returns the count from the first UPDATE only.
    ''' </summary>
    Private Shared Function UpdateDriverSales(db As MySqlFacade, rows As IEnumerable(Of OrderRow)) As Integer
        UpdateDriverSales = 0

        ' The same ids the caller passed to the other helpers, rebuilt from the rows because this
        ' helper needs the row objects too.
        Dim ids = String.Join(",", rows.Select(Function(row) row.伝票ID))
        Dim sql = New StringBuilder
        SetMethodAndDatabaseName(sql, MethodBase.GetCurrentMethod)
        ' A multi-table UPDATE joining each rider row to its slip's charge row of kind 19.
        sql.AppendLine("update d_denpyou_rider ddr, d_denpyou_ryoukin ddc ")
        sql.AppendLine("set ")
        sql.AppendLine("    ddr.sales = ddc.price ")
        sql.AppendLine("where ")
        sql.AppendLine($"    ddr.denpyou_id in ({ids}) and ")
        sql.AppendLine()
        sql.AppendLine("    ddc.denpyou_id = ddr.denpyou_id and  ")
        sql.AppendLine("    ddc.ryoukin_kubun_id = 19 and                                -- 売上金額 ")
        sql.AppendLine("    (ddc.price != 0 and ddc.price is not null) and               -- 売上金額が0円以外 ")
        ' A rider's sales are filled only when that rider has a non-zero agreed_value and no sales
        ' yet, so existing sales are never overwritten.
        sql.AppendLine("    (ddr.agreed_value != 0 and ddr.agreed_value is not null) and -- 下払金額が0かつNULL以外 ")
        sql.AppendLine("    (ddr.sales = 0 or ddr.sales is null);                        -- 下払売上が0もしくはNULL ")
        Using cmd = New MySqlCommand(sql.ToString)
            UpdateDriverSales = db.ExecuteNonQuery(cmd)
        End Using
        sql = New StringBuilder
        SetMethodAndDatabaseName(sql, MethodBase.GetCurrentMethod)
        sql.AppendLine("select  ")
        sql.AppendLine("	ddr.denpyou_id,  ")
        sql.AppendLine("	coalesce(ddr.sales, 0) as sales ")
        sql.AppendLine("from  ")
        sql.AppendLine("	d_denpyou_rider ddr  ")
        sql.AppendLine("where  ")
        sql.AppendLine($"	ddr.denpyou_id in ({ids}) ")
        ' Rows for all slips are read in rider_order_no order; the per-slip filter below keeps
        ' that order, which fixes the slot each rider lands in.
        sql.AppendLine("order by ddr.rider_order_no ")
        Using cmd = New MySqlCommand(sql.ToString)
            Using riderDt = db.GetDataTable(cmd)
                ' For each slip, its rider rows fill 配送者01 to 配送者05 in order. A sixth or later
                ' rider is ignored, and slots beyond the rider count keep their old values. For
                ' example, riders with sales 1000 and null give 1000 and 0, since coalesce turns
                ' null into 0.
                For Each row In rows
                    Dim target = From r As DataRow In riderDt.Rows
                                 Where r.ToInt32("denpyou_id") = row.伝票ID
                    For i As Integer = 0 To target.Count - 1
                        Select Case i
                            Case 0
                                row.配送者01下払売上 = target(i).ToDecimal("sales")
                            Case 1
                                row.配送者02下払売上 = target(i).ToDecimal("sales")
                            Case 2
                                row.配送者03下払売上 = target(i).ToDecimal("sales")
                            Case 3
                                row.配送者04下払売上 = target(i).ToDecimal("sales")
                            Case 4
                                row.配送者05下払売上 = target(i).ToDecimal("sales")
                        End Select
                    Next
                Next
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Fills kanryou_date only where it is null, so a slip completed earlier keeps its first date
    ''' when it is later fixed.
    ''' </summary>
    Private Shared Function UpdateFixDate(db As MySqlFacade, ids As String) As Integer
        UpdateFixDate = 0

        Dim sql = New StringBuilder
        SetMethodAndDatabaseName(sql, MethodBase.GetCurrentMethod)
        sql.AppendLine("-- 完了日時も念のため NULL なら NOW() で設定しておく ")
        sql.AppendLine("update d_denpyou_kokyaku ")
        sql.AppendLine("set ")
        sql.AppendLine("    kanryou_date = now() ")
        sql.AppendLine("where ")
        sql.AppendLine($"    denpyou_id in ({ids}) and kanryou_date is null; ")

        Using cmd = New MySqlCommand(sql.ToString)
            db.ExecuteNonQuery(cmd)
        End Using
    End Function

    ''' <summary>
    ''' Stamps one slip with the current time and operator; used per slip by UpdateCharge.
    ''' </summary>
    Private Shared Function UpdateOperator(db As MySqlFacade, orderId As Integer, operatorId As Integer) As Integer
        UpdateOperator = 0

        Dim sql = New StringBuilder
        SetMethodAndDatabaseName(sql, MethodBase.GetCurrentMethod)
        sql.AppendLine("update d_denpyou ")
        sql.AppendLine("set ")
        sql.AppendLine("	update_date = NOW(), ")
        sql.AppendLine("	update_operator_id = @operator_id ")
        sql.AppendLine("where ")
        sql.AppendFormat("	id = @denpyou_id ")
        Using cmd = New MySqlCommand(sql.ToString)
            cmd.Parameters.AddWithValue("@denpyou_id", orderId)
            cmd.Parameters.AddWithValue("@operator_id", operatorId)
            UpdateOperator = db.ExecuteNonQuery(cmd)
        End Using
    End Function

    Private Shared Function UpdateStatus(db As MySqlFacade, ids As String, operatorId As Integer, status As SlipStatus) As Integer
        UpdateStatus = 0

        Dim sql = New StringBuilder
        SetMethodAndDatabaseName(sql, MethodBase.GetCurrentMethod)
        sql.AppendLine("update d_denpyou ")
        sql.AppendLine("set ")
        sql.AppendLine("    denpyou_status = @denpyou_status, ")
        sql.AppendLine("    update_date = now(), ")
        sql.AppendLine("    update_operator_id = @operator_id ")
        sql.AppendLine("where ")
        ' Slips already at status 60 keep their status and update stamp.
        sql.AppendLine($"    id in ({ids}) and denpyou_status != 60; ")
        sql.AppendLine()
        sql.AppendLine("update d_denpyou_rider ")
        sql.AppendLine("set ")
        sql.AppendLine("    rider_status = 50 /* 確定時も完了ステータスに決め打ち */ ")
        sql.AppendLine("where ")
        ' Riders already at 50 are skipped, so only changed rider rows are written.
        sql.AppendLine($"    denpyou_id in ({ids}) and rider_status != 50; ")

        Using cmd = New MySqlCommand(sql.ToString)
            ' The SlipStatus enum value is passed as the parameter, so the number stored is its
            ' underlying value.
            cmd.Parameters.AddWithValue("@denpyou_status", status)
            cmd.Parameters.AddWithValue("@operator_id", operatorId)
            UpdateStatus = db.ExecuteNonQuery(cmd)
        End Using
    End Function

    ''' <summary>
    ''' Saves tag1, account date, both remarks, branch and the two numbers for every given row, not
    ''' only checked ones. Returns True only after a commit.
    ''' </summary>
    Public Shared Function UpdateValues(orders As IEnumerable(Of OrderRow), info As Forms2.OperatorInfo) As Boolean
        Dim isSucceed As Boolean = False
        If Not orders.Any Then
            MessageBox.Show("変更対象の伝票が存在しないため、変更の保存はできません。", $"{Forms2.SystemInfo.OrderTag1Name}変更")
            Return isSucceed
        End If

        If MessageBox.Show($"伝票の更新内容を保存します。よろしいですか?", $"{Forms2.SystemInfo.OrderTag1Name}変更",
                           MessageBoxButton.YesNo, MessageBoxImage.None, MessageBoxResult.No) = MessageBoxResult.No Then
            Return isSucceed
        End If
        Dim orderList = orders.ToList
        ' Maps null strings to "", so remark and number columns receive an empty string instead of
        ' NULL.
        Dim defaultToEmptySting As Func(Of String, String) = Function(x) If(x, "")

        ' The SQL text comes from VB XML literals converted to String; the statement keeps its
        ' line breaks.
        Dim sqlUpdateDenpyou As String = <sql>UPDATE d_denpyou
 SET tag1 = @tag1,
     account_date = @account_date,
     seikyuu_bikou = @seikyuu_bikou,
     denpyou_bikou = @denpyou_bikou,
     update_date = NOW(),
     update_operator_id = @operator_id
 WHERE id = @id;</sql>
        ' Upserts keyed on the slip id: a slip without a branch or number row gets one inserted;
        ' otherwise the existing row is overwritten.
        Dim sqlUpdateBranch As String = <sql>INSERT INTO d_denpyou_branch (denpyou_id, branch_id)
 VALUES (@id, @branch_id)
ON DUPLICATE KEY UPDATE branch_id = VALUES(branch_id);</sql>
        Dim sqlUpdateNumber As String = <sql>INSERT INTO d_denpyou_number (denpyou_id, number, number2)
 VALUES (@id, @number, @number2)
ON DUPLICATE KEY UPDATE number = VALUES(number), number2 = VALUES(number2);</sql>

        Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
            Try
                db.BeginTransaction()
                Using cmdDenpyou = New MySqlCommand(sqlUpdateDenpyou)
                    Using cmdBranch = New MySqlCommand(sqlUpdateBranch)
                        Using cmdNumber = New MySqlCommand(sqlUpdateNumber)
                            'd_denpyou の更新処理
                            Dim pDenpyouId = cmdDenpyou.Parameters.Add("@id", MySqlDbType.Int32)
                            ' Each command and its parameter objects are created once; the loop
                            ' only reassigns values and executes again for each slip.
                            Dim pDenpyouTag1 = cmdDenpyou.Parameters.Add("@tag1", MySqlDbType.Byte)
                            Dim pDenpyouAccountDate = cmdDenpyou.Parameters.Add("@account_date", MySqlDbType.DateTime)
                            Dim pDenpyouSeikyuuBikou = cmdDenpyou.Parameters.Add("@seikyuu_bikou", MySqlDbType.Text)
                            Dim pDenpyouDenpyouBikou = cmdDenpyou.Parameters.Add("@denpyou_bikou", MySqlDbType.Text)
                            cmdDenpyou.Parameters.Add("@operator_id", MySqlDbType.Int32).Value = info.OperatorId
                            'd_denpyou_branch の更新処理
                            Dim pBranchDenpyouId = cmdBranch.Parameters.Add("@id", MySqlDbType.Int32)
                            Dim pBranchBranchId = cmdBranch.Parameters.Add("@branch_id", MySqlDbType.Int32)
                            'd_denpyou_number の更新処理
                            Dim pNumberDenpyouId = cmdNumber.Parameters.Add("@id", MySqlDbType.Int32)
                            Dim pNumberNumber = cmdNumber.Parameters.Add("@number", MySqlDbType.VarChar)
                            Dim pNumberNumber2 = cmdNumber.Parameters.Add("@number2", MySqlDbType.VarChar)
                            'DataGrid での変更を反映するテーブルへ更新
                            For Each order In orderList
                                'd_denpyou の更新
                                pDenpyouId.Value = order.伝票ID
                                ' The Boolean tag is stored as a byte 1 or 0.
                                pDenpyouTag1.Value = CByte(If(order.Tag1, 1, 0))
                                ' A missing 請求基準日 is written as SQL NULL through DBNull.
                                If Not order.請求基準日.HasValue Then
                                    pDenpyouAccountDate.Value = DBNull.Value
                                Else
                                    pDenpyouAccountDate.Value = order.請求基準日.Value
                                End If
                                pDenpyouSeikyuuBikou.Value = defaultToEmptySting(order.請求備考)
                                pDenpyouDenpyouBikou.Value = defaultToEmptySting(order.伝票備考)
                                db.ExecuteNonQuery(cmdDenpyou)
                                'd_denpyou_branch の更新
                                pBranchDenpyouId.Value = order.伝票ID
                                ' Only 営業所ID_1 is written as the slip's branch.
                                pBranchBranchId.Value = order.営業所ID_1
                                db.ExecuteNonQuery(cmdBranch)
                                'd_denpyou_number の更新
                                pNumberDenpyouId.Value = order.伝票ID
                                pNumberNumber.Value = defaultToEmptySting(order.車両番号)
                                pNumberNumber2.Value = defaultToEmptySting(order.荷台番号)
                                db.ExecuteNonQuery(cmdNumber)
                            Next
                        End Using
                    End Using
                End Using
                db.Commit()
                isSucceed = True
            Catch ex As Exception
                db.Rollback()
                MessageBox.Show($"伝票の更新に失敗しました。{vbCrLf}{ex.Message}",
                                CommonModule.GetCurrentMethodName(MethodBase.GetCurrentMethod), MessageBoxButton.OK, MessageBoxImage.Exclamation)
            End Try
        End Using
        If isSucceed Then
            MessageBox.Show($"{orderList.Count} 件の変更内容を保存しました。", $"{Forms2.SystemInfo.OrderTag1Name}変更")
            ' After commit, the Origin values are reset to the saved values so the rows no longer
            ' differ from their baseline.
            For Each order In orders
                order.OriginTag1 = order.Tag1
                order.Origin伝票備考 = order.伝票備考
                order.Origin請求備考 = order.請求備考
                order.Origin請求基準日 = order.請求基準日
                order.Origin営業所 = order.営業所ID_1
                order.Origin車両番号 = order.車両番号
                order.Origin荷台番号 = order.荷台番号
                ' Updater name and time are set from the client, not read back, so 更新日時 can differ
                ' slightly from the stored update_date.
                order.更新者名 = info.OperatorName
                order.更新日時 = DateTime.Now
            Next
        End If
        Return isSucceed
    End Function

    ''' <summary>
    ''' Writes tag1 for all given slips with a single UPDATE statement instead of one statement per
    ''' slip.
    ''' </summary>
    Public Shared Function UpdateTag1(orders As IEnumerable(Of OrderRow), operatorId As Integer) As Boolean
        Dim isSucceed As Boolean = False
        If Not orders.Any Then
            MessageBox.Show("変更対象の伝票が存在しないため、変更の保存はできません。", $"{Forms2.SystemInfo.OrderTag1Name}変更")
            Return isSucceed
        End If

        If MessageBox.Show($"伝票の更新内容を保存します。よろしいですか?", $"{Forms2.SystemInfo.OrderTag1Name}変更",
                           MessageBoxButton.YesNo, MessageBoxImage.None, MessageBoxResult.No) = MessageBoxResult.No Then
            Return isSucceed
        End If

        ' field(id, list) gives the 1-based position of the slip id in the id list, and elt picks
        ' the value at that position from the tag list.
        Dim upsql As String = <sql>/*  2017/01/26 伝票の更新をバルクアップデートに変更  */
                  update d_denpyou 
                      set 
                          tag1 = elt( field(id, {0}), 
                              {1}),
                          update_date = now(),
                          update_operator_id = {2}
                  where id in ({3});</sql>

        ' Both lists come from enumerating orders in the same order, so positions match. For
        ' example, ids 10,12 with tags True,False give 10 → position 1 → 1 and 12 → position 2 →
        ' 0.
        Dim sql As String = String.Format(upsql, String.Join(",", orders.Select(Function(o) o.伝票ID)),
                                          String.Join(",", orders.Select(Function(o) Convert.ToInt32(o.Tag1))),
                                          operatorId, String.Join(",", orders.Select(Function(o) o.伝票ID)))

        Using cmd As New MySqlCommand(sql)
            Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
                Try
                    db.BeginTransaction()
                    db.ExecuteNonQuery(cmd)
                    db.Commit()
                    isSucceed = True
                Catch ex As Exception
                    db.Rollback()
                    MessageBox.Show($"{Forms2.SystemInfo.OrderTag1Name}の保存に失敗しました。{vbCrLf}{ex.Message}",
                                    CommonModule.GetCurrentMethodName(MethodBase.GetCurrentMethod), MessageBoxButton.OK, MessageBoxImage.Exclamation)
                End Try
            End Using
        End Using
        If isSucceed Then
            ' Re-enumerates orders; a query passed in is evaluated again here and in the loop
            ' below.
            Dim count = orders.Count
            For Each order In orders
                order.OriginTag1 = order.Tag1
            Next
            MessageBox.Show($"{count} 件の変更内容を保存しました。", $"{Forms2.SystemInfo.OrderTag1Name}変更")
        End If
        Return isSucceed
    End Function

End Class

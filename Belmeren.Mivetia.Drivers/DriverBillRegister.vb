' Writes one DriverBill and its related rows to MySQL in a single transaction. Regist inserts the
' bill and reads back its new id. It then rebuilds the link rows to the orders that the detail
' query finds for the bill's rider and dates. Finally it inserts allowances that have no id yet
' and re-points those that already have one to the new bill. The id step must come first, because
' RegistDriverBill writes BillId back into the shared bill object and every later statement is
' keyed on it. Any exception rolls back every step and is reported in a message box rather than
' thrown.
Imports System.Reflection
Imports System.Text
Imports System.Windows.Forms
Imports MySql.Data.MySqlClient
Imports Belmeren.Database
Imports Belmeren.dss.Business
Imports Belmeren.dss.Forms2
Imports Belmeren.Mivetia.Common
Imports Belmeren.Tools.Utilities

''' <summary>下払請求テーブルの登録処理を行うクラスです。</summary>
Public NotInheritable Class DriverBillRegister

    ''' <summary>
    ''' The bill being registered; Regist overwrites its BillId, and every later step reads that
    ''' value.
    ''' </summary>
    Private ReadOnly _driverBill As DriverBill

    Public Sub New(ByVal driverBill As DriverBill)
        _driverBill = driverBill
    End Sub

#Region " SQL "
    ''' <summary>下払請求テーブルの登録処理</summary>
    Private Function GetInsertDriverBill(ByVal opratorId As Integer) As MySqlCommand

        Dim sql As New StringBuilder
        DbModule.SetMethodAndDatabaseName(sql, MethodBase.GetCurrentMethod)
        sql.AppendLine("insert into d_seikyuu_rider ( ")
        sql.AppendLine("	rider_id, ")
        sql.AppendLine("	submit_date, ")
        sql.AppendLine("	begin_date, ")
        sql.AppendLine("	end_date, ")
        sql.AppendLine("	contract_base, ")
        sql.AppendLine("   agreed_discount_rate, ")
        sql.AppendLine("   agreed_discount, ")
        sql.AppendLine("	allowance1, ")
        sql.AppendLine("	allowance2, ")
        sql.AppendLine("	discount1, ")
        sql.AppendLine("	discount2, ")
        sql.AppendLine("	discount3, ")
        sql.AppendLine("	discount4, ")
        sql.AppendLine("	deduction, ")
        sql.AppendLine("	adjustment, ")
        sql.AppendLine("	tax_rate, ")
        sql.AppendLine("	memo, ")
        sql.AppendLine("	pay_memo, ")
        sql.AppendLine("	sakujo_flg, ")
        sql.AppendLine("	regist_date, ")
        sql.AppendLine("	regist_operator_id, ")
        sql.AppendLine("	update_date, ")
        sql.AppendLine("   update_operator_id, ")
        sql.AppendLine("   driver_type ")
        sql.AppendLine(") ")
        sql.AppendLine("values ( ")
        sql.AppendLine("	@rider_id,  ")
        sql.AppendLine("	@submit_date, ")
        sql.AppendLine("	@begin_date, ")
        sql.AppendLine("	@end_date,  ")
        sql.AppendLine("	@contract_base, ")
        sql.AppendLine("	@agreed_discount_rate, ")
        sql.AppendLine("	@agreed_discount, ")
        sql.AppendLine("	@allowance1, ")
        sql.AppendLine("	@allowance2, ")
        sql.AppendLine("	@discount1, ")
        sql.AppendLine("	@discount2, ")
        sql.AppendLine("	@discount3, ")
        sql.AppendLine("	@discount4, ")
        sql.AppendLine("	@deduction, ")
        sql.AppendLine("	@adjustment, ")
        sql.AppendLine("	@tax_rate, ")
        sql.AppendLine("	@memo, ")
        sql.AppendLine("	@pay_memo, ")
        ' New rows start not deleted, with the registration and update stamps both set to now()
        ' and to the same operator.
        sql.AppendLine("	0, ")
        sql.AppendLine("	now(), ")
        sql.AppendLine("	@operator_id, ")
        sql.AppendLine("	now(), ")
        sql.AppendLine("	@operator_id, ")
        sql.AppendLine("   @driver_type ")
        sql.AppendLine(") ")

        Dim cmd As New MySqlCommand(sql.ToString)
        cmd.Parameters.AddWithValue("@rider_id", _driverBill.DriverId)
        cmd.Parameters.AddWithValue("@submit_date", _driverBill.SubmitDate)
        cmd.Parameters.AddWithValue("@begin_date", _driverBill.BeginDate)
        cmd.Parameters.AddWithValue("@end_date", _driverBill.EndDate)
        cmd.Parameters.AddWithValue("@contract_base", _driverBill.ContractBase)
        cmd.Parameters.AddWithValue("@agreed_discount_rate", _driverBill.AgreedPercent)
        ' The agreed discount is stored with its sign flipped, so an AgreedDiscount of 500 is
        ' written as -500.
        cmd.Parameters.AddWithValue("@agreed_discount", _driverBill.AgreedDiscount * -1)
        cmd.Parameters.AddWithValue("@allowance1", _driverBill.Allowance1)
        cmd.Parameters.AddWithValue("@allowance2", _driverBill.Allowance2)
        cmd.Parameters.AddWithValue("@discount1", _driverBill.Discount1)
        cmd.Parameters.AddWithValue("@discount2", _driverBill.Discount2)
        cmd.Parameters.AddWithValue("@discount3", _driverBill.Discount3)
        cmd.Parameters.AddWithValue("@discount4", _driverBill.Discount4)
        cmd.Parameters.AddWithValue("@deduction", _driverBill.Deduction)
        cmd.Parameters.AddWithValue("@adjustment", _driverBill.Adjustment)
        cmd.Parameters.AddWithValue("@tax_rate", _driverBill.TaxRate)
        cmd.Parameters.AddWithValue("@memo", _driverBill.Memo)
        cmd.Parameters.AddWithValue("@pay_memo", _driverBill.PayMemo)
        cmd.Parameters.AddWithValue("@operator_id", opratorId)
        cmd.Parameters.AddWithValue("@driver_type", _driverBill.DriverType)
        Return cmd
    End Function

    ''' <summary>下払請求～伝票中間テーブルの登録処理</summary>
    Private Function GetInsertDriverBillToOrder(ByVal billId As Integer, ByVal driverId As Integer, ByVal beginDate As Date, ByVal endDate As Date) As MySqlCommand

        Dim sql As New StringBuilder
        DbModule.SetMethodAndDatabaseName(sql, MethodBase.GetCurrentMethod)
        ' Existing links for this bill are removed first, so running the step again for the same
        ' id replaces the set instead of duplicating it.
        sql.AppendLine("delete from d_seikyuu_rider_to_denpyou ")
        sql.AppendLine("	where rider_seikyuu_id = @rider_seikyuu_id; ")
        sql.AppendLine()
        sql.AppendLine("insert into d_seikyuu_rider_to_denpyou ( ")
        sql.AppendLine("	rider_seikyuu_id, ")
        sql.AppendLine("	denpyou_id ")
        sql.AppendLine(") ")
        sql.AppendLine("select ")
        sql.AppendLine("	@rider_seikyuu_id, ")
        sql.AppendLine("	WK.id as denpyou_id ")
        sql.AppendLine("from ( ")

        ' The selector's command is reused: its SELECT becomes the derived table WK and keeps its
        ' own parameters, and the insert takes WK.id as each order id, so the detail query has to
        ' return an id column.
        Dim cmd As MySqlCommand = Mivetia.Drivers.DriverBillSelector.GetDriverBillDetail(beginDate, endDate, driverId)

        sql.AppendLine(cmd.CommandText)
        sql.AppendLine(") as WK; ")
        cmd.CommandText = sql.ToString
        ' The bill id is added next to the selector's parameters and feeds both the delete and
        ' every inserted row.
        cmd.Parameters.AddWithValue("@rider_seikyuu_id", billId)
        Return cmd
    End Function

#End Region

#Region " Register "
    ''' <summary>下払請求情報を登録する</summary>
    Public Function Regist(ByVal operatorId As Integer) As Boolean

        Dim result As Boolean = False
        Using db As MySqlFacade = MySqlFacade.Create(Database.ConnectionInfo.ConnectionString)
            Try
                ' The steps run in order inside one RepeatableRead transaction, and the allowance
                ' steps are skipped when the link step reports False.
                db.BeginTransaction(IsolationLevel.RepeatableRead)
                ' If no bill id was obtained, Commit is skipped and result stays False.
                If RegistDriverBill(db, operatorId) Then
                    ' 下払請求～伝票中間テーブル
                    If RegistDriverBillToOrder(db) Then
                        ' 下払請求手当
                        RegistAllowance(db)
                        UpdateAllowance(db)
                    End If

                    db.Commit()
                    result = True
                End If
            Catch ex As Exception
                ' After the rollback, the error is shown over a topmost owner window and not
                ' rethrown, so callers see only a False result.
                db.Rollback()
                Using owner As New Form() With {.TopMost = True}
                    MessageBox.Show(owner,
                                String.Format("下払請求データの書き込みに失敗しました。{0}{1}", vbCrLf, ex.Message),
                                GetCurrentMethodName(MethodBase.GetCurrentMethod),
                                MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Using
            End Try
        End Using
        Return result

    End Function

    ''' <summary>下払請求テーブルの登録</summary>
    Private Function RegistDriverBill(ByVal db As MySqlFacade, ByVal operatorId As Integer) As Boolean
        ' The new id comes from a separate scalar query keyed on the rider rather than from the
        ' insert, so this relies on that query returning the row just inserted in this
        ' transaction.
        db.ExecuteNonQuery(GetInsertDriverBill(operatorId))
        ' 生成された下払請求を追加した新しい下払請求IDを取得する
        _driverBill.BillId = Convert.ToInt32(db.ExecuteScalar(DriverBillSelector.GetDriverBillId(_driverBill.DriverId)))
        ' BillId is an Integer, so comparing it with Nothing tests against 0, and a null scalar
        ' converts to 0 and gives False.
        Return _driverBill.BillId <> Nothing
    End Function

    ''' <summary>下払請求～伝票中間テーブルの登録</summary>
    Private Function RegistDriverBillToOrder(ByVal db As MySqlFacade) As Boolean
        db.ExecuteNonQuery(GetInsertDriverBillToOrder(_driverBill.BillId,
                                _driverBill.DriverId,
                                _driverBill.BeginDate,
                                _driverBill.EndDate))
        ' Always returns True; failures arrive as exceptions that Regist catches.
        Return True
    End Function

    ''' <summary>下払請求手当 登録</summary>
    Private Sub RegistAllowance(ByVal db As MySqlFacade)

        ' Union merges advance and sales allowances and drops items that BillAllowance's equality
        ' treats as the same; those whose Id is still Nothing have never been stored and are
        ' inserted here.
        Dim regs = From a As BillAllowance
                   In _driverBill.AdvanceAllowances.Union(_driverBill.SalesAllowances)
                   Where a.Id = Nothing

        If regs.Any Then
            Dim i = 0
            Dim sql As New StringBuilder
            DbModule.SetMethodAndDatabaseName(sql, MethodBase.GetCurrentMethod())
            ' One INSERT ... SELECT per allowance is appended with index-suffixed placeholders;
            ' for i = 1 these run from @seikyuu_id1 to @subject_percent1.
            For Each a In regs
                sql.AppendLine("insert into d_seikyuu_driver_allowance ( ")
                sql.AppendLine("	seikyuu_id, ")
                sql.AppendLine("	driver_id, ")
                sql.AppendLine("	allowance_name, ")
                sql.AppendLine("	is_payment, ")
                sql.AppendLine("	is_tax, ")
                sql.AppendLine("	price, ")
                sql.AppendLine("	calculate_subject_type, ")
                sql.AppendLine("	subject_percent ")
                sql.AppendLine(") ")
                sql.AppendLine("select  ")
                sql.AppendLine(String.Format("	@seikyuu_id{0:0}, ", i))
                sql.AppendLine(String.Format("	@driver_id{0:0},	", i))
                sql.AppendLine(String.Format("	@allowance_name{0:0}, ", i))
                sql.AppendLine(String.Format("	@is_payment{0:0}, ", i))
                sql.AppendLine(String.Format("	@is_tax{0:0}, ", i))
                sql.AppendLine(String.Format("	@price{0:0},	", i))
                sql.AppendLine(String.Format("	@calculate_subject_type{0:0}, ", i))
                sql.AppendLine(String.Format("	@subject_percent{0:0}; ", i))
                sql.AppendLine()
                i += 1
            Next
            i = 0
            ' regs is enumerated again here, and its order must match the text pass so that each
            ' numbered parameter lands in its own statement; all inserts then go out as one
            ' command.
            Using cmd As New MySqlCommand(sql.ToString)
                For Each a In regs
                    cmd.Parameters.AddWithValue(String.Format("@seikyuu_id{0:0}", i), _driverBill.BillId)
                    cmd.Parameters.AddWithValue(String.Format("@driver_id{0:0}", i), _driverBill.DriverId)
                    cmd.Parameters.AddWithValue(String.Format("@allowance_name{0:0}", i), a.AllowanceName)
                    ' The is_payment column receives the allowance's AllowanceType value.
                    cmd.Parameters.AddWithValue(String.Format("@is_payment{0:0}", i), a.AllowanceType)
                    cmd.Parameters.AddWithValue(String.Format("@is_tax{0:0}", i), a.IsTax)
                    cmd.Parameters.AddWithValue(String.Format("@price{0:0}", i), a.Price)
                    cmd.Parameters.AddWithValue(String.Format("@calculate_subject_type{0:0}", i), a.CalculateSubjectType)
                    cmd.Parameters.AddWithValue(String.Format("@subject_percent{0:0}", i), a.SubjectPercent)
                    i += 1
                Next
                db.ExecuteNonQuery(cmd)
            End Using
        End If
    End Sub

    Private Sub UpdateAllowance(ByVal db As MySqlFacade)

        ' Allowances that already have an Id are moved onto the newly created bill, with only the
        ' bill id and price rewritten and the rest of each row left as stored.
        Dim regs = From a As BillAllowance
                   In _driverBill.AdvanceAllowances.Union(_driverBill.SalesAllowances)
                   Where Not (a.Id = Nothing)

        If regs.Any Then
            Dim i = 0
            Dim sql As New StringBuilder
            DbModule.SetMethodAndDatabaseName(sql, MethodBase.GetCurrentMethod)
            For Each a In regs
                sql.AppendLine("update d_seikyuu_driver_allowance ")
                sql.AppendLine(String.Format("	set seikyuu_id = @seikyuu_id{0:0}, ", i))
                sql.AppendLine(String.Format("	    price = @price{0:0} ", i))
                ' Rows are matched by their own id, so an id that is not in the table changes
                ' nothing and raises no error from the update.
                sql.AppendLine(String.Format("where id = @id{0:0}; ", i))
                sql.AppendLine()
                i += 1
            Next
            i = 0
            Using cmd As New MySqlCommand(sql.ToString)
                For Each a In regs
                    cmd.Parameters.AddWithValue(String.Format("@seikyuu_id{0:0}", i), _driverBill.BillId)
                    cmd.Parameters.AddWithValue(String.Format("@price{0:0}", i), a.Price)
                    cmd.Parameters.AddWithValue(String.Format("@id{0:0}", i), a.Id)
                    i += 1
                Next
                ' These updates share the Regist transaction and are committed together with the
                ' bill insert.
                db.ExecuteNonQuery(cmd)
            End Using
        End If
    End Sub

#End Region

End Class

' Dispatch of an order to a driver: the order's driver rows, its status, cancel, delete and end, the seeking-car
' requests, the drivers' home-delivery lines and the dispatch mails.
Imports System.Text
Imports MySql.Data.MySqlClient
Imports Belmeren.dss.Forms2
Imports Belmeren.Mivetia.Common

''' <summary>
''' 一件の伝票の配車 (ドライバーの割り当て)、状態の変更、取消、削除と配車メールを扱います。伝票は読み込んだときの
''' 更新日時 (UpdateDate) で照合し、その後ほかの操作者が更新していれば何も書かずに False を返します。
''' 割り当てたドライバーの状態 (d_denpyou_rider.rider_status) は伝票の状態に合わせます。
''' </summary>
Public NotInheritable Class DeliverManager

    Private ReadOnly _info As OperatorInfo
    ''' <summary>
    ''' The order ID is bound to every command built by CreateCommand and to each of this class's
    ''' own insert statements, so all writes through one object touch only this order's rows.
    ''' </summary>
    Private ReadOnly _orderId As Integer
    Private ReadOnly _status As SlipStatus
    Private ReadOnly _driverCode As String
    ''' <summary>
    ''' Not ReadOnly because Deliver replaces it with the ID it finds for _driverCode. That ID stays
    ''' set even when Deliver later returns False, and later calls on the same object such as
    ''' SendSeekingMail use it.
    ''' </summary>
    Private _driverId As Integer

    ''' <summary>
    ''' ドライバーコードで配車し、荷受・荷届の住所を配車メールに書きます。status は伝票の今の状態です。
    ''' </summary>
    Public Sub New(info As OperatorInfo, orderId As Integer, status As SlipStatus, driverCode As String,
                   addressFrom As String, addressTo As String, updateDate As Date)
        ' The addresses are set only after the chained constructors have filled the fields; the
        ' other constructors leave them as empty strings.
        Me.New(info, orderId, status, driverCode, updateDate)
        StartAddress = addressFrom
        EndAddress = addressTo
    End Sub

    ''' <summary>
    ''' ドライバーコードで配車します (常駐)。status は伝票の今の状態です。
    ''' </summary>
    Public Sub New(info As OperatorInfo, orderId As Integer, status As SlipStatus, driverCode As String, updateDate As Date)
        ' The driver ID starts at 0 and is resolved from the code inside Deliver. Until then
        ' FindDriver searches by code, because _driverCode is not empty.
        Me.New(info, orderId, status, 0, updateDate)
        _driverCode = driverCode
    End Sub

    ''' <summary>
    ''' 割り当て済みのドライバー (ID) の伝票を扱います (宅配便の明細を割り込ませるとき、状態の変更・取消など)。
    ''' status は伝票の今の状態、または変更後の状態です。
    ''' </summary>
    Public Sub New(info As OperatorInfo, orderId As Integer, status As SlipStatus, driverId As Integer, updateDate As Date)
        _info = info
        _orderId = orderId
        _status = status
        _driverId = driverId
        Me.UpdateDate = updateDate
    End Sub

    ''' <summary>ドライバーへの支払額 (見積額)。0 は変更しません。</summary>
    Public Property Payment As Decimal

    ''' <summary>このドライバーの宅配便明細</summary>
    Public Property Deliveries As IEnumerable(Of DriverDelivery)

    ''' <summary>配車メールに書く荷受の住所</summary>
    Public Property StartAddress As String = ""

    ''' <summary>配車メールに書く荷届の住所</summary>
    Public Property EndAddress As String = ""

    ''' <summary>伝票を読み込んだときの更新日時</summary>
    Public Property UpdateDate As Date

    ''' <summary>
    ''' 伝票をドライバーコードのドライバーに配車します。伝票のドライバーをこのドライバー一人 (配分順位 1、支払額 Payment、
    ''' 0 なら今の支払額) にし、伝票の状態を newStatus にします。notice はドライバーへ通知するかで、メールを使うドライバーには
    ''' 配車メールを送ります。伝票が UpdateDate の後に書き換えられていたとき、ドライバーコードがマスタにないときは何もせず False です。
    ''' </summary>
    Public Function DeliverSpot(newStatus As SlipStatus, notice As Boolean) As Boolean
        ' The dispatch is committed by Deliver before any mail is tried, and SendMail opens its
        ' own connection. SendMail's result is not used here, so DeliverSpot returns True whether
        ' or not a mail was sent.
        If Not Deliver(newStatus, notice) Then Return False
        If notice Then SendMail()
        Return True
    End Function

    ''' <summary>
    ''' 常駐の伝票をドライバーコードのドライバーに配車し、業務開始にします。
    ''' </summary>
    Public Function DeliverCharter() As Boolean
        ' A charter dispatch always writes rider_tsuuchi_flg as False and never sends a mail.
        Return Deliver(SlipStatus.Start, False)
    End Function

    ''' <summary>
    ''' 伝票の状態を、このオブジェクトの状態に変更します。
    ''' </summary>
    Public Function UpdateOrderStatus() As Boolean
        ' AddressOf binds to the overload that takes a MySqlFacade, because that is the one
        ' matching Func(Of MySqlFacade, Boolean). The work therefore runs in a transaction of its
        ' own and is rolled back when the check fails.
        Return InTransaction(AddressOf UpdateOrderStatus)
    End Function

    ''' <summary>
    ''' 呼び出し側の接続 (トランザクション) で伝票の状態を変更します。
    ''' </summary>
    Public Function UpdateOrderStatus(db As MySqlFacade) As Boolean
        ' A driver ID of 0 arises from the ID constructor given 0, or from the code constructor
        ' before Deliver has run. Only that combination with Delivered takes this branch; every
        ' other status is written as given.
        If _driverId = 0 AndAlso _status = SlipStatus.Delivered Then
            ' The gantt saves each order of the day as delivered; one left with no driver was taken off its driver,
            ' so it loses its driver rows and goes back to accepted.
            If Not UpdateOrder(db, "denpyou_status = @status", SlipStatus.Accepted) Then Return False
            ' This runs only after the update-date check has passed, in the same transaction, so a
            ' stale object removes no driver rows.
            db.ExecuteNonQuery(DeliveryUpdater.GetDeleteDeliver(_orderId))
            Return True
        End If
        If Not UpdateOrder(db, "denpyou_status = @status", _status) Then Return False
        ' This sets every driver row of the order to the same status, whatever _driverId is.
        SetDriverStatus(db, _status, "")
        Return True
    End Function

    ''' <summary>
    ''' 伝票を取り消し (状態は取消)、キャンセル料を料金に書き、荷届先の完了日時を付けます。
    ''' </summary>
    Public Function CancelOrder(price As Decimal, tax As Decimal, total As Decimal) As Boolean
        Return InTransaction(
            Function(db)
                ' When the update-date check fails, the lambda returns False before any price is
                ' written, and InTransaction rolls back.
                If Not UpdateOrder(db, "denpyou_status = @status, cancel_flg = 1", SlipStatus.Cancel) Then Return False
                StampCompletion(db)
                ' The price is written both as the cancel charge and as the sales subtotal; tax
                ' and total are taken from the caller as given. For example, 1000, 100 and 1100
                ' produce the rows Cancel 1000, SalesSubtotalTF 1000, SalesTax 100 and Total 1100,
                ' each inserted or overwritten.
                SetPrice(db, PriceTypes.Cancel, price)
                SetPrice(db, PriceTypes.SalesSubtotalTF, price)
                SetPrice(db, PriceTypes.SalesTax, tax)
                SetPrice(db, PriceTypes.Total, total)
                Return True
            End Function)
    End Function

    ''' <summary>
    ''' 取消のキャンセル料を消し、取消の印を外します。
    ''' </summary>
    Public Sub ResetCancelCharge()
        ' There is no update-date check and no update_date stamp here, and the result is not
        ' returned, so the work commits unless a statement throws. The status and the subtotal,
        ' tax and total rows written by CancelOrder are left as they are.
        InTransaction(
            Function(db)
                Using command = CreateCommand("delete from d_denpyou_ryoukin where denpyou_id = @denpyou_id and ryoukin_kubun_id = @kind; ")
                    command.Parameters.AddWithValue("@kind", CInt(PriceTypes.Cancel))
                    db.ExecuteNonQuery(command)
                End Using
                db.ExecuteNonQuery(CreateCommand("update d_denpyou set cancel_flg = 0 where id = @denpyou_id; "))
                Return True
            End Function)
    End Sub

    ''' <summary>
    ''' 伝票を削除します (削除の印を付け、ドライバーの割り当てを外します)。
    ''' </summary>
    Public Function DeleteOrder() As Boolean
        Return InTransaction(
            Function(db)
                ' The set clause does not contain @status, so the order keeps its status and only
                ' gains the delete flag. The update date is still checked and stamped.
                If Not UpdateOrder(db, "sakujo_flg = 1", _status) Then Return False
                db.ExecuteNonQuery(DeliveryUpdater.GetDeleteDeliver(_orderId))
                Return True
            End Function)
    End Function

    ''' <summary>
    ''' 待機の依頼を終了します (状態は完了、荷届先と配送の完了日時を付けます)。
    ''' </summary>
    Public Function TerminateOrder() As Boolean
        Return InTransaction(
            Function(db)
                If Not UpdateOrder(db, "denpyou_status = @status", SlipStatus.Finish) Then Return False
                ' TerminateOrder passes the extra column text that SetDriverStatus appends, so the
                ' driver rows also get a delivery_date of now.
                SetDriverStatus(db, SlipStatus.Finish, ", delivery_date = now()")
                StampCompletion(db)
                Return True
            End Function)
    End Function

    ''' <summary>使用車両 (車番)</summary>
    Public Property Vehicle1 As String = ""

    ''' <summary>使用車両2 (荷台の車番)</summary>
    Public Property Vehicle2 As String = ""

    ''' <summary>
    ''' 伝票をドライバー ID のドライバーに配車します。配分順位 1 の配送者をこのドライバーにし (売上・支払額はそのまま)、
    ''' 伝票の状態を newStatus にします。isSendMail ならドライバーに配車指示メールを送り、isUpdateNumber なら伝票の
    ''' 使用車両を Vehicle1・Vehicle2 にします。呼び出し元の接続で書きます。伝票が updateDate の後に書き換えられて
    ''' いたときは何もせず False です。
    ''' </summary>
    Public Function DeliverSpot(db As MySqlFacade, newStatus As SlipStatus, isSendMail As Boolean, isUpdateNumber As Boolean) As Boolean
        ' This overload opens no transaction. The caller owns the connection and decides whether
        ' to commit, including after a failed mail.
        If Not UpdateOrder(db, "denpyou_status = @status", newStatus) Then Return False

        Dim sql As New StringBuilder()
        SetMethodAndDatabaseName(sql, System.Reflection.MethodBase.GetCurrentMethod())
        sql.AppendLine("insert into d_denpyou_rider (denpyou_id, rider_id, rider_order_no) values (@denpyou_id, @rider_id, 1) ")
        ' When the key already exists, only rider_id is replaced, so the row keeps its sales,
        ' agreed_value and status. Driver rows with other order numbers are not touched.
        sql.AppendLine("on duplicate key update rider_id = values(rider_id); ")
        If isUpdateNumber Then
            ' The vehicle numbers are stored together with the driver, and an existing row is
            ' overwritten.
            sql.AppendLine("insert into d_denpyou_number (denpyou_id, number, number2, driver_id) values (@denpyou_id, @number, @number2, @rider_id) ")
            sql.AppendLine("on duplicate key update number = values(number), number2 = values(number2), driver_id = values(driver_id); ")
        End If
        Using command As New MySqlCommand(sql.ToString())
            command.Parameters.AddWithValue("@denpyou_id", _orderId)
            command.Parameters.AddWithValue("@rider_id", _driverId)
            ' The properties can be set to Nothing, so they are bound as empty strings instead.
            command.Parameters.AddWithValue("@number", If(Vehicle1, ""))
            command.Parameters.AddWithValue("@number2", If(Vehicle2, ""))
            db.ExecuteNonQuery(command)
        End Using

        ' The mail is sent on the caller's connection, and its result becomes the result of the
        ' dispatch. This path does not look at the driver's use_mail setting.
        If isSendMail Then Return SendDeliveryMail(db)
        Return True
    End Function

    ''' <summary>
    ''' ドライバーの携帯メールに伝票の配車指示を送ります。
    ''' </summary>
    Private Function SendDeliveryMail(db As MySqlFacade) As Boolean
        Dim code As String
        Dim mail As String
        ' coalesce turns a null code into an empty string. When the row is missing, ExecuteScalar
        ' returns Nothing and Convert.ToString gives an empty string.
        Using command As New MySqlCommand("select coalesce(denpyou_code, '') from d_denpyou where id = @denpyou_id; ")
            command.Parameters.AddWithValue("@denpyou_id", _orderId)
            code = Convert.ToString(db.ExecuteScalar(command))
        End Using
        Using command As New MySqlCommand("select coalesce(cellular_mail, '') from m_rider where id = @rider_id; ")
            command.Parameters.AddWithValue("@rider_id", _driverId)
            mail = Convert.ToString(db.ExecuteScalar(command))
        End Using
        ' With no operator info the division ID is 0.
        Return New Sender(If(_info Is Nothing, 0, _info.DivisionId), _driverId, mail).SendDeliveryMail(db, _orderId, code, 0)
    End Function

    ''' <summary>
    ''' このドライバーの宅配便明細 (Deliveries) を伝票に書き、前の明細と置き換えます。ドライバーがまだ伝票の
    ''' ドライバーでなければ、次の配分順位に加えます (支払額は明細の金額の合計)。
    ''' </summary>
    Public Sub InterruptHomeDelivery()
        InTransaction(
            Function(db)
                ' Removing this driver's lines before inserting makes repeated calls replace the
                ' lines instead of adding to them.
                DriverDeliveries.Delete(db, _orderId, _driverId)
                Dim total As Decimal = 0D
                ' Deliveries may be Nothing; the old lines are then removed and the total stays 0.
                If Deliveries IsNot Nothing Then
                    For Each item In Deliveries
                        DriverDeliveries.Insert(db, _orderId, item)
                        ' The payment is the sum of the line totals; for example, lines of 1200
                        ' and 800 give 2000.
                        total += item.Total
                    Next
                End If

                Dim sql As New StringBuilder()
                SetMethodAndDatabaseName(sql, System.Reflection.MethodBase.GetCurrentMethod())
                sql.AppendLine("insert into d_denpyou_rider ")
                sql.AppendLine("    (denpyou_id, rider_id, rider_order_no, rider_status, agreed_value, rate, ")
                sql.AppendLine("     denpyou_status_begin_date, delivery_status_begin_date) ")
                sql.AppendLine("select @denpyou_id, @rider_id, ")
                ' The new driver goes after the highest order number, or gets 1 when the order has
                ' no driver rows; existing rows 1 and 2 give 3.
                sql.AppendLine("    coalesce((select max(rider_order_no) from d_denpyou_rider where denpyou_id = @denpyou_id), 0) + 1, ")
                sql.AppendLine("    @status, @payment, 100, now(), now() ")
                sql.AppendLine("from dual ")
                ' When this driver already has a row, nothing is inserted, and that row's
                ' agreed_value is not changed to the new total.
                sql.AppendLine("where not exists (select * from d_denpyou_rider where denpyou_id = @denpyou_id and rider_id = @rider_id); ")
                Using command As New MySqlCommand(sql.ToString())
                    command.Parameters.AddWithValue("@denpyou_id", _orderId)
                    command.Parameters.AddWithValue("@rider_id", _driverId)
                    command.Parameters.AddWithValue("@status", CInt(_status))
                    command.Parameters.AddWithValue("@payment", total)
                    db.ExecuteNonQuery(command)
                End Using
                Return True
            End Function)
    End Sub

    ''' <summary>
    ''' ドライバーに配車メールを送ります。メールを使わないドライバー、アドレスのないドライバーには送りません。
    ''' </summary>
    ''' <returns>送った場合に True</returns>
    Public Function SendMail() As Boolean
        ' This opens its own connection with no transaction, separate from the one Deliver
        ' committed.
        Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
            Dim driver = FindDriver(db)
            ' The method returns False without sending when the driver is not found, has mail
            ' turned off, or has no address.
            If driver Is Nothing OrElse Not driver.UseMail OrElse String.IsNullOrEmpty(driver.CellularMail) Then Return False
            ' Unlike SendDeliveryMail, this query has no coalesce. Convert.ToString still turns
            ' DBNull or Nothing into an empty string.
            Dim code = db.ExecuteScalar(CreateCommand("select denpyou_code from d_denpyou where id = @denpyou_id; "))
            ' The mail goes to the ID just found, which for a code-based object is the driver the
            ' code resolves to now.
            Dim sender As New Sender(If(_info Is Nothing, 0, _info.DivisionId), driver.Id, driver.CellularMail)
            Return sender.SendDeliveryMail(db, _orderId, Convert.ToString(code), 1, If(StartAddress, ""), If(EndAddress, ""))
        End Using
    End Function

    ''' <summary>
    ''' 求車メールを送ります。
    ''' </summary>
    ''' <param name="ids">送る求車 (d_denpyou_seeking_car.id)</param>
    Public Function SendSeekingMail(ids As IEnumerable(Of Integer)) As Boolean
        ' A Nothing or empty list returns False without creating a Sender.
        If ids Is Nothing OrElse Not ids.Any() Then Return False
        Return New Sender(If(_info Is Nothing, 0, _info.DivisionId), _driverId).SendSeekingCarMail(ids)
    End Function

    ''' <summary>
    ''' 伝票のドライバー (外注先) への支払額を price にします。呼び出し元のトランザクションの中で書きます。
    ''' </summary>
    Public Shared Sub UpdateSubcontract(db As MySqlFacade, orderId As Integer, price As Decimal, operatorId As Integer)
        Dim sql As New StringBuilder()
        SetMethodAndDatabaseName(sql, System.Reflection.MethodBase.GetCurrentMethod())
        ' Every driver row of the order gets the price, not only the one with order number 1, and
        ' no update date is checked.
        sql.AppendLine("update d_denpyou_rider set agreed_value = @price where denpyou_id = @denpyou_id; ")
        ' Stamping update_date makes any DeliverManager that read this order earlier fail its next
        ' UpdateOrder check.
        sql.AppendLine("update d_denpyou set update_date = now(), update_operator_id = @operator_id where id = @denpyou_id; ")
        Using command As New MySqlCommand(sql.ToString())
            command.Parameters.AddWithValue("@denpyou_id", orderId)
            command.Parameters.AddWithValue("@price", price)
            command.Parameters.AddWithValue("@operator_id", operatorId)
            db.ExecuteNonQuery(command)
        End Using
    End Sub

    ''' <summary>
    ''' 伝票の求車を、求車先のドライバーグループ、車番、車格 (number2)、下払、高速料金と備考で書き換えます。
    ''' 選ばれなかったグループの求車は削除の印を付けます。選ばれたグループの求車は、生きていればメールを送ったかを
    ''' そのまま持ち、削除されていた (または新しい) ものはまだ送っていない求車になります。
    ''' </summary>
    Public Shared Sub UpdateSeekingCar(db As MySqlFacade, orderId As Integer, groups As IEnumerable(Of Integer), number As String, number2 As String,
                                       price As Decimal, isTollway As Boolean, tollwayPrice As Decimal, note As String, operatorId As Integer)
        ' The groups are copied once because they are used several times: in the loop, in Any, in
        ' Count and by index. Passing Nothing throws.
        Dim groupIds = groups.ToList()
        Dim sql As New StringBuilder()
        For Each group In groupIds
            sql.Clear()
            SetMethodAndDatabaseName(sql, System.Reflection.MethodBase.GetCurrentMethod())
            sql.AppendLine("insert into d_denpyou_seeking_car ")
            sql.AppendLine("    (denpyou_id, target_driver_group_id, seeking_price, vehicle_class, is_tollway, tollway_price, note, ")
            sql.AppendLine("     is_deleted, is_sendmail, created_at, created_operator_id, updated_at, updated_operator_id) ")
            sql.AppendLine("values (@denpyou_id, @group_id, @price, @vehicle_class, @is_tollway, @tollway_price, @note, ")
            sql.AppendLine("     0, 0, now(), @operator_id, now(), @operator_id) ")
            sql.AppendLine("on duplicate key update ")
            sql.AppendLine("    seeking_price = @price, vehicle_class = @vehicle_class, is_tollway = @is_tollway, ")
            sql.AppendLine("    tollway_price = @tollway_price, note = @note, ")
            ' MySQL applies these assignments from left to right, so is_sendmail is decided from
            ' the old is_deleted before is_deleted is reset. Swapping the two would keep the sent
            ' flag even on rows that had been deleted.
            sql.AppendLine("    is_sendmail = if(is_deleted = 0, is_sendmail, 0), is_deleted = 0, ")
            sql.AppendLine("    updated_at = now(), updated_operator_id = @operator_id; ")
            Using command As New MySqlCommand(sql.ToString())
                command.Parameters.AddWithValue("@denpyou_id", orderId)
                command.Parameters.AddWithValue("@group_id", group)
                command.Parameters.AddWithValue("@price", price)
                ' The vehicle class is written from number2; number goes only to d_denpyou_number
                ' below.
                command.Parameters.AddWithValue("@vehicle_class", If(number2, ""))
                command.Parameters.AddWithValue("@is_tollway", isTollway)
                command.Parameters.AddWithValue("@tollway_price", tollwayPrice)
                command.Parameters.AddWithValue("@note", If(note, ""))
                command.Parameters.AddWithValue("@operator_id", operatorId)
                db.ExecuteNonQuery(command)
            End Using
        Next

        sql.Clear()
        SetMethodAndDatabaseName(sql, System.Reflection.MethodBase.GetCurrentMethod())
        sql.AppendLine("update d_denpyou_seeking_car ")
        sql.AppendLine("set is_deleted = 1, updated_at = now(), updated_operator_id = @operator_id ")
        sql.AppendLine("where denpyou_id = @denpyou_id and is_deleted = 0 ")
        If groupIds.Any() Then
            ' One placeholder is made per group; for example, groups 4 and 7 give "not in
            ' (@group0, @group1)". With no groups the clause is omitted, so every live seeking row
            ' of the order is marked deleted.
            sql.AppendLine("    and target_driver_group_id not in (" & String.Join(", ", groupIds.Select(Function(g, i) "@group" & i)) & ") ")
        End If
        Using command As New MySqlCommand(sql.ToString())
            command.Parameters.AddWithValue("@denpyou_id", orderId)
            command.Parameters.AddWithValue("@operator_id", operatorId)
            For i = 0 To groupIds.Count - 1
                command.Parameters.AddWithValue("@group" & i, groupIds(i))
            Next
            db.ExecuteNonQuery(command)
        End Using

        sql.Clear()
        SetMethodAndDatabaseName(sql, System.Reflection.MethodBase.GetCurrentMethod())
        sql.AppendLine("insert into d_denpyou_number (denpyou_id, number, number2) values (@denpyou_id, @number, '') ")
        ' Only number changes on an existing row; number2 and driver_id keep their values.
        sql.AppendLine("on duplicate key update number = @number; ")
        Using command As New MySqlCommand(sql.ToString())
            command.Parameters.AddWithValue("@denpyou_id", orderId)
            command.Parameters.AddWithValue("@number", If(number, ""))
            db.ExecuteNonQuery(command)
        End Using
    End Sub

    ''' <summary>
    ''' 入力されたドライバーを伝票のドライバー一人 (配分順位 1) にし、状態を newStatus にします。notice はドライバーへ
    ''' 通知するかの印です。
    ''' </summary>
    Private Function Deliver(newStatus As SlipStatus, notice As Boolean) As Boolean
        Return InTransaction(
            Function(db)
                Dim driver = FindDriver(db)
                ' Nothing has been written yet, so returning False here rolls back an empty
                ' transaction.
                If driver Is Nothing Then Return False
                _driverId = driver.Id
                Dim payment = Me.Payment
                ' A Payment of 0 keeps the current payment. It must be read here, before the
                ' delete below removes the rows. For example, with Payment 0 and an existing
                ' agreed_value of 5000, the new row gets 5000; with no row or a null value it gets
                ' 0.
                If payment = 0D Then
                    Dim current = db.ExecuteScalar(CreateCommand("select agreed_value from d_denpyou_rider where denpyou_id = @denpyou_id and rider_order_no = 1; "))
                    payment = If(current Is Nothing OrElse IsDBNull(current), 0D, CDec(current))
                End If
                ' The notice flag is written to the order together with the status, under the same
                ' update-date check.
                If Not UpdateOrder(db, "denpyou_status = @status, rider_tsuuchi_flg = @notice", newStatus, notice) Then Return False

                Dim sql As New StringBuilder()
                SetMethodAndDatabaseName(sql, System.Reflection.MethodBase.GetCurrentMethod())
                ' All driver rows are removed first, so an order that had several drivers ends
                ' with this one driver alone.
                sql.AppendLine("delete from d_denpyou_rider where denpyou_id = @denpyou_id; ")
                sql.AppendLine("insert into d_denpyou_rider ")
                sql.AppendLine("    (denpyou_id, rider_id, rider_order_no, rider_status, sales, agreed_value, rate, ")
                sql.AppendLine("     denpyou_status_begin_date, delivery_status_begin_date) ")
                sql.AppendLine("select @denpyou_id, @rider_id, 1, @status, ")
                ' Sales are copied from the order's SalesSubtotalTF price row, or 0 when that row
                ' is missing.
                sql.AppendLine("    coalesce((select price from d_denpyou_ryoukin where denpyou_id = @denpyou_id and ryoukin_kubun_id = @sales_type), 0), ")
                sql.AppendLine("    @payment, 100, now(), now(); ")
                Using command = CreateCommand(sql.ToString())
                    command.Parameters.AddWithValue("@rider_id", _driverId)
                    command.Parameters.AddWithValue("@status", CInt(newStatus))
                    command.Parameters.AddWithValue("@sales_type", CInt(PriceTypes.SalesSubtotalTF))
                    command.Parameters.AddWithValue("@payment", payment)
                    db.ExecuteNonQuery(command)
                End Using
                Return True
            End Function)
    End Function

    ''' <summary>
    ''' 配車するドライバーの ID とメールの設定
    ''' </summary>
    Private NotInheritable Class DriverRow
        Public Id As Integer
        Public CellularMail As String
        Public UseMail As Boolean
    End Class

    ''' <summary>
    ''' ドライバー (入力されたコード、なければ ID) を読みます。いない (削除・退職した) ときは Nothing です。
    ''' </summary>
    Private Function FindDriver(db As MySqlFacade) As DriverRow
        Dim sql As New StringBuilder()
        SetMethodAndDatabaseName(sql, System.Reflection.MethodBase.GetCurrentMethod())
        sql.AppendLine("select id, coalesce(cellular_mail, '') as cellular_mail, use_mail from m_rider ")
        ' A lookup by ID finds retired drivers, but not deleted ones. A lookup by code excludes
        ' both, and limit 1 picks a single row when the code matches several.
        sql.AppendLine(If(String.IsNullOrEmpty(_driverCode),
                          "where id = @rider_id and sakujo_flg = 0; ",
                          "where rider_code = @rider_code and sakujo_flg = 0 and taishoku_flg = 0 limit 1; "))
        Using command As New MySqlCommand(sql.ToString())
            ' Both parameters are always bound, though only one is used by the chosen where
            ' clause.
            command.Parameters.AddWithValue("@rider_id", _driverId)
            command.Parameters.AddWithValue("@rider_code", If(_driverCode, ""))
            Using table = db.GetDataTable(command)
                If table.Rows.Count = 0 Then Return Nothing
                Dim row = table.Rows(0)
                Return New DriverRow With {
                    .Id = Convert.ToInt32(row("id")),
                    .CellularMail = row("cellular_mail").ToString(),
                    .UseMail = Convert.ToInt32(row("use_mail")) <> 0}
            End Using
        End Using
    End Function

    Private ReadOnly Property OperatorId As Integer
        Get
            ' With no operator info, 0 is written as the updating operator.
            Return If(_info Is Nothing, 0, _info.OperatorId)
        End Get
    End Property

    ''' <summary>
    ''' 伝票を読み込んだときの更新日時 (秒まで) のままであれば、set の内容と更新日時・更新者を書きます。
    ''' </summary>
    Private Function UpdateOrder(db As MySqlFacade, [set] As String, status As SlipStatus, Optional notice As Boolean = False) As Boolean
        Dim sql As New StringBuilder()
        SetMethodAndDatabaseName(sql, System.Reflection.MethodBase.GetCurrentMethod())
        sql.AppendLine("update d_denpyou ")
        ' [set] is joined into the SQL text as it stands. Callers here pass only fixed column
        ' lists.
        sql.AppendLine("set " & [set] & ", update_date = now(), update_operator_id = @operator_id ")
        ' An order whose update_date is null always matches, so its first write is never refused.
        sql.AppendLine("where id = @denpyou_id and (update_date is null or update_date = @update_date); ")
        Using command = CreateCommand(sql.ToString())
            ' @status and @notice are bound on every call, even when [set] uses neither.
            command.Parameters.AddWithValue("@status", CInt(status))
            command.Parameters.AddWithValue("@notice", notice)
            command.Parameters.AddWithValue("@operator_id", OperatorId)
            ' The fractions of a second are cut off so the value compares in whole seconds; for
            ' example, 10:15:30.750 becomes 10:15:30.
            command.Parameters.AddWithValue("@update_date", UpdateDate.AddTicks(-(UpdateDate.Ticks Mod TimeSpan.TicksPerSecond)))
            ' The write counts only when exactly one row is affected. Afterwards the stored
            ' update_date is now(), but UpdateDate keeps the old value, so a later call on the
            ' same object matches only if UpdateDate is refreshed.
            Return db.ExecuteNonQuery(command) = 1
        End Using
    End Function

    ''' <summary>
    ''' 伝票のドライバーの状態を status にします (more は一緒に書く列)。
    ''' </summary>
    Private Sub SetDriverStatus(db As MySqlFacade, status As SlipStatus, more As String)
        ' more is appended as it stands, so it must begin with a comma or be empty. The update
        ' covers every driver row of the order.
        Using command = CreateCommand("update d_denpyou_rider set rider_status = @status, denpyou_status_begin_date = now()" & more & " where denpyou_id = @denpyou_id; ")
            command.Parameters.AddWithValue("@status", CInt(status))
            db.ExecuteNonQuery(command)
        End Using
    End Sub

    ''' <summary>
    ''' 荷届先の完了日時がまだなければ、今を完了日時にします (取消・終了した伝票はその日の完了分に並びます)。
    ''' </summary>
    Private Sub StampCompletion(db As MySqlFacade)
        ' coalesce keeps a completion time that is already set, so repeated cancels or
        ' terminations do not move it.
        db.ExecuteNonQuery(CreateCommand(
            "update d_denpyou_kokyaku set kanryou_date = coalesce(kanryou_date, now()) where denpyou_id = @denpyou_id and order_no = 19; "))
    End Sub

    ''' <summary>
    ''' 伝票の料金 (種別 kind) を書きます。
    ''' </summary>
    Private Sub SetPrice(db As MySqlFacade, kind As PriceTypes, price As Decimal)
        ' An existing row of the same order and kind has its price replaced.
        Using command = CreateCommand(
            "insert into d_denpyou_ryoukin (denpyou_id, ryoukin_kubun_id, price) values (@denpyou_id, @kind, @price) " &
            "on duplicate key update price = @price; ")
            command.Parameters.AddWithValue("@kind", CInt(kind))
            command.Parameters.AddWithValue("@price", price)
            db.ExecuteNonQuery(command)
        End Using
    End Sub

    ''' <summary>
    ''' この伝票の ID を引数に持つコマンドを作ります。
    ''' </summary>
    Private Function CreateCommand(sql As String) As MySqlCommand
        Dim command As New MySqlCommand(sql)
        ' Every command built here already has @denpyou_id bound; callers add only their own
        ' parameters.
        command.Parameters.AddWithValue("@denpyou_id", _orderId)
        Return command
    End Function

    ''' <summary>
    ''' 一つのトランザクションで work を行い、True のときだけ確定します。
    ''' </summary>
    Private Shared Function InTransaction(work As Func(Of MySqlFacade, Boolean)) As Boolean
        ' Each call uses a connection of its own, so separate calls on one object never share a
        ' transaction.
        Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
            db.BeginTransaction(IsolationLevel.RepeatableRead)
            Try
                ' A False from the work rolls back everything it wrote, even steps that ran before
                ' the failing check.
                If Not work(db) Then
                    db.Rollback()
                    Return False
                End If
                db.Commit()
                Return True
            Catch
                db.Rollback()
                ' Throw with no argument rethrows the original exception after the rollback.
                Throw
            End Try
        End Using
    End Function

End Class

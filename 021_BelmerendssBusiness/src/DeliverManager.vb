' Dispatch of one order (伝票): its status, its driver and the vehicles it runs with.
Imports System.Text
Imports MySql.Data.MySqlClient
Imports Belmeren.Database
Imports Belmeren.dss.Forms2
Imports Belmeren.Mivetia.Common

''' <summary>
''' 一つの伝票の配車 (状態・ドライバー・車両) を更新します。
''' </summary>
''' <remarks>
''' 更新は読み込んだときの伝票の更新日時 (<see cref="UpdateDate"/>) と今の更新日時が同じときだけ行い、
''' ほかで更新されていた伝票は変えずに False を返します。更新すると伝票の更新日時は今になります。
''' </remarks>
Public NotInheritable Class DeliverManager

    Private ReadOnly _info As OperatorInfo

    ''' <param name="info">操作する作業者</param>
    ''' <param name="orderId">伝票 ID</param>
    ''' <param name="status">伝票の状態</param>
    ''' <param name="driverId">ドライバー ID (m_rider.id)</param>
    ''' <param name="updateDate">伝票を読み込んだときの更新日時</param>
    Public Sub New(info As OperatorInfo, orderId As Integer, status As SlipStatus, driverId As Integer, updateDate As DateTime)
        _info = info
        Me.OrderId = orderId
        Me.Status = status
        Me.DriverId = driverId
        Me.UpdateDate = updateDate
    End Sub

    Public ReadOnly Property OrderId As Integer

    Public ReadOnly Property Status As SlipStatus

    Public ReadOnly Property DriverId As Integer

    ''' <summary>
    ''' 伝票を読み込んだときの更新日時
    ''' </summary>
    Public Property UpdateDate As DateTime

    ''' <summary>
    ''' 使用車両 (車番)
    ''' </summary>
    Public Property Vehicle1 As String = ""

    ''' <summary>
    ''' 使用車両2 (荷台の車番)
    ''' </summary>
    Public Property Vehicle2 As String = ""

    ''' <summary>
    ''' 伝票の状態を <see cref="Status"/> にします。ドライバーのいない (<see cref="DriverId"/> が 0 の) 伝票は配車を外し、
    ''' 配送者を消して未手配 (受付) に戻します。ほかで更新されていたときは何もせず False です。
    ''' </summary>
    Public Function UpdateOrderStatus(db As MySqlFacade) As Boolean
        If DriverId <> 0 Then Return UpdateOrder(db, Status)
        If Not UpdateOrder(db, SlipStatus.Accepted) Then Return False
        Using cmd = DeliveryUpdater.GetDeleteDeliver(OrderId)
            db.ExecuteNonQuery(cmd)
        End Using
        Return True
    End Function

    ''' <summary>
    ''' 伝票にドライバー (配送者の 1 人目) を割り当て、伝票の状態を <paramref name="status"/> にします。
    ''' 割り当て済みのドライバーの売上・下払はそのまま残ります。
    ''' </summary>
    ''' <param name="status">配車後の伝票の状態</param>
    ''' <param name="isSendMail">True ならドライバーに配車指示メールを送ります。</param>
    ''' <param name="isUpdateNumber">True なら伝票の使用車両を <see cref="Vehicle1"/>・<see cref="Vehicle2"/> にします。</param>
    ''' <returns>ほかで更新されていた伝票は変えずに False。</returns>
    Public Function DeliverSpot(db As MySqlFacade, status As SlipStatus, isSendMail As Boolean, isUpdateNumber As Boolean) As Boolean
        If Not UpdateOrder(db, status) Then Return False

        Using cmd As New MySqlCommand(GetQuery("insert into d_denpyou_rider (denpyou_id, rider_id, rider_order_no) values (@denpyou_id, @rider_id, 1) " &
                                               "on duplicate key update rider_id = values(rider_id); "))
            cmd.Parameters.AddWithValue("@denpyou_id", OrderId)
            cmd.Parameters.AddWithValue("@rider_id", DriverId)
            db.ExecuteNonQuery(cmd)
        End Using

        If isUpdateNumber Then
            Using cmd As New MySqlCommand(GetQuery("insert into d_denpyou_number (denpyou_id, number, number2, driver_id) values (@denpyou_id, @number, @number2, @driver_id) " &
                                                   "on duplicate key update number = values(number), number2 = values(number2), driver_id = values(driver_id); "))
                cmd.Parameters.AddWithValue("@denpyou_id", OrderId)
                cmd.Parameters.AddWithValue("@number", If(Vehicle1, ""))
                cmd.Parameters.AddWithValue("@number2", If(Vehicle2, ""))
                cmd.Parameters.AddWithValue("@driver_id", DriverId)
                db.ExecuteNonQuery(cmd)
            End Using
        End If

        If isSendMail Then Return SendDeliveryMail(db)
        Return True
    End Function

    ''' <summary>
    ''' 伝票の状態を変え、更新日時を今にします。読み込んだ後にほかで更新されていれば何もせず False です。
    ''' </summary>
    Private Function UpdateOrder(db As MySqlFacade, status As SlipStatus) As Boolean
        Dim now As DateTime
        Using cmd As New MySqlCommand(GetQuery("select now(); "))
            now = CDate(db.ExecuteScalar(cmd))
        End Using
        Using cmd As New MySqlCommand(GetQuery("update d_denpyou set denpyou_status = @denpyou_status, update_date = @now, update_operator_id = @operator_id " &
                                               "where id = @denpyou_id and update_date = @update_date; "))
            cmd.Parameters.AddWithValue("@denpyou_status", CInt(status))
            cmd.Parameters.AddWithValue("@now", now)
            cmd.Parameters.AddWithValue("@operator_id", If(_info Is Nothing, 0, _info.OperatorId))
            cmd.Parameters.AddWithValue("@denpyou_id", OrderId)
            cmd.Parameters.AddWithValue("@update_date", UpdateDate)
            If db.ExecuteNonQuery(cmd) <> 1 Then Return False
        End Using
        UpdateDate = now
        Return True
    End Function

    ''' <summary>
    ''' ドライバーの携帯メールに伝票の配車指示を送ります。
    ''' </summary>
    Private Function SendDeliveryMail(db As MySqlFacade) As Boolean
        Dim code As String
        Dim mail As String
        Using cmd As New MySqlCommand(GetQuery("select coalesce(denpyou_code, '') from d_denpyou where id = @denpyou_id; "))
            cmd.Parameters.AddWithValue("@denpyou_id", OrderId)
            code = Convert.ToString(db.ExecuteScalar(cmd))
        End Using
        Using cmd As New MySqlCommand(GetQuery("select coalesce(cellular_mail, '') from m_rider where id = @rider_id; "))
            cmd.Parameters.AddWithValue("@rider_id", DriverId)
            mail = Convert.ToString(db.ExecuteScalar(cmd))
        End Using
        Return New Sender(If(_info Is Nothing, 0, _info.DivisionId), DriverId, mail).SendDeliveryMail(db, OrderId, code, 0)
    End Function

    Private Shared Function GetQuery(statement As String) As String
        Dim sql As New StringBuilder
        DbModule.SetMethodAndDatabaseName(sql, System.Reflection.MethodBase.GetCurrentMethod)
        sql.AppendLine(statement)
        Return sql.ToString()
    End Function

End Class

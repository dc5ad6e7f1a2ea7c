' Dispatch of an order to a driver: the order's driver rows, its status, and the drivers' home-delivery lines.
Imports System.Text
Imports MySql.Data.MySqlClient
Imports Belmeren.dss.Forms2
Imports Belmeren.Mivetia.Common

''' <summary>
''' 伝票をドライバーに配車します。伝票は作ったときの更新日時 (updateDate) のままであることを確かめてから書き換えます。
''' </summary>
Public NotInheritable Class DeliverManager

    Private ReadOnly _info As OperatorInfo
    Private ReadOnly _orderId As Integer
    Private ReadOnly _status As SlipStatus
    Private ReadOnly _driverCode As String
    Private ReadOnly _driverId As Integer
    Private ReadOnly _addressFrom As String
    Private ReadOnly _addressTo As String
    Private ReadOnly _updateDate As Date

    ''' <summary>
    ''' ドライバーコードで配車します。status は伝票の今の状態です。
    ''' </summary>
    Public Sub New(info As OperatorInfo, orderId As Integer, status As SlipStatus, driverCode As String,
                   addressFrom As String, addressTo As String, updateDate As Date)
        _info = info
        _orderId = orderId
        _status = status
        _driverCode = driverCode
        _addressFrom = addressFrom
        _addressTo = addressTo
        _updateDate = updateDate
    End Sub

    ''' <summary>
    ''' ドライバーIDで配車します (宅配便の明細を割り込ませるとき)。status は伝票の今の状態です。
    ''' </summary>
    Public Sub New(info As OperatorInfo, orderId As Integer, status As SlipStatus, driverId As Integer, updateDate As Date)
        _info = info
        _orderId = orderId
        _status = status
        _driverId = driverId
        _updateDate = updateDate
    End Sub

    ''' <summary>ドライバーへの支払額 (見積額)</summary>
    Public Property Payment As Decimal

    ''' <summary>このドライバーの宅配便明細</summary>
    Public Property Deliveries As IEnumerable(Of DriverDelivery)

    ''' <summary>
    ''' 伝票をドライバーコードのドライバーに配車します。伝票のドライバーをこのドライバー一人 (配分順位 1、支払額 Payment) にし、
    ''' 伝票の状態を newStatus にします。notice はドライバーへ通知するかです。伝票が updateDate の後に書き換えられていたとき、
    ''' ドライバーコードがマスタにないときは何もせず False です。
    ''' </summary>
    Public Function DeliverSpot(newStatus As SlipStatus, notice As Boolean) As Boolean
        Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
            db.BeginTransaction()
            Try
                Dim driverId = GetDriverId(db, _driverCode)
                If driverId = 0 OrElse Not IsUnchanged(db) Then
                    db.Rollback()
                    Return False
                End If

                Dim sql As New StringBuilder()
                SetMethodAndDatabaseName(sql, System.Reflection.MethodBase.GetCurrentMethod())
                sql.AppendLine("delete from d_denpyou_rider where denpyou_id = @denpyou_id; ")
                sql.AppendLine("insert into d_denpyou_rider ")
                sql.AppendLine("    (denpyou_id, rider_id, rider_order_no, rider_status, sales, agreed_value, rate, ")
                sql.AppendLine("     denpyou_status_begin_date, delivery_status_begin_date) ")
                sql.AppendLine("select @denpyou_id, @rider_id, 1, @status, ")
                sql.AppendLine("    coalesce((select price from d_denpyou_ryoukin where denpyou_id = @denpyou_id and ryoukin_kubun_id = @sales_type), 0), ")
                sql.AppendLine("    @payment, 100, now(), now(); ")
                sql.AppendLine("update d_denpyou set ")
                sql.AppendLine("    denpyou_status = @status, ")
                sql.AppendLine("    rider_tsuuchi_flg = @notice, ")
                sql.AppendLine("    update_date = now(), ")
                sql.AppendLine("    update_operator_id = @operator_id ")
                sql.AppendLine("where id = @denpyou_id; ")
                Using command As New MySqlCommand(sql.ToString())
                    command.Parameters.AddWithValue("@denpyou_id", _orderId)
                    command.Parameters.AddWithValue("@rider_id", driverId)
                    command.Parameters.AddWithValue("@status", CInt(newStatus))
                    command.Parameters.AddWithValue("@sales_type", CInt(PriceTypes.SalesSubtotalTF))
                    command.Parameters.AddWithValue("@payment", Payment)
                    command.Parameters.AddWithValue("@notice", notice)
                    command.Parameters.AddWithValue("@operator_id", OperatorId)
                    db.ExecuteNonQuery(command)
                End Using
                db.Commit()
                Return True
            Catch
                db.Rollback()
                Throw
            End Try
        End Using
    End Function

    ''' <summary>
    ''' このドライバーの宅配便明細 (Deliveries) を伝票に書き、前の明細と置き換えます。ドライバーがまだ伝票の
    ''' ドライバーでなければ、次の配分順位に加えます (支払額は明細の金額の合計)。
    ''' </summary>
    Public Sub InterruptHomeDelivery()
        Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
            db.BeginTransaction()
            Try
                DriverDeliveries.Delete(db, _orderId, _driverId)
                Dim total As Decimal = 0D
                If Deliveries IsNot Nothing Then
                    For Each item In Deliveries
                        DriverDeliveries.Insert(db, _orderId, item)
                        total += item.Total
                    Next
                End If

                Dim sql As New StringBuilder()
                SetMethodAndDatabaseName(sql, System.Reflection.MethodBase.GetCurrentMethod())
                sql.AppendLine("insert into d_denpyou_rider ")
                sql.AppendLine("    (denpyou_id, rider_id, rider_order_no, rider_status, agreed_value, rate, ")
                sql.AppendLine("     denpyou_status_begin_date, delivery_status_begin_date) ")
                sql.AppendLine("select @denpyou_id, @rider_id, ")
                sql.AppendLine("    coalesce((select max(rider_order_no) from d_denpyou_rider where denpyou_id = @denpyou_id), 0) + 1, ")
                sql.AppendLine("    @status, @payment, 100, now(), now() ")
                sql.AppendLine("from dual ")
                sql.AppendLine("where not exists (select * from d_denpyou_rider where denpyou_id = @denpyou_id and rider_id = @rider_id); ")
                Using command As New MySqlCommand(sql.ToString())
                    command.Parameters.AddWithValue("@denpyou_id", _orderId)
                    command.Parameters.AddWithValue("@rider_id", _driverId)
                    command.Parameters.AddWithValue("@status", CInt(_status))
                    command.Parameters.AddWithValue("@payment", total)
                    db.ExecuteNonQuery(command)
                End Using
                db.Commit()
            Catch
                db.Rollback()
                Throw
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' 伝票のドライバー (外注先) への支払額を price にします。呼び出し元のトランザクションの中で書きます。
    ''' </summary>
    Public Shared Sub UpdateSubcontract(db As MySqlFacade, orderId As Integer, price As Decimal, operatorId As Integer)
        Dim sql As New StringBuilder()
        SetMethodAndDatabaseName(sql, System.Reflection.MethodBase.GetCurrentMethod())
        sql.AppendLine("update d_denpyou_rider set agreed_value = @price where denpyou_id = @denpyou_id; ")
        sql.AppendLine("update d_denpyou set update_date = now(), update_operator_id = @operator_id where id = @denpyou_id; ")
        Using command As New MySqlCommand(sql.ToString())
            command.Parameters.AddWithValue("@denpyou_id", orderId)
            command.Parameters.AddWithValue("@price", price)
            command.Parameters.AddWithValue("@operator_id", operatorId)
            db.ExecuteNonQuery(command)
        End Using
    End Sub

    Private ReadOnly Property OperatorId As Integer
        Get
            Return If(_info Is Nothing, 0, _info.OperatorId)
        End Get
    End Property

    Private Shared Function GetDriverId(db As MySqlFacade, driverCode As String) As Integer
        Using command As New MySqlCommand("select id from m_rider where rider_code = @rider_code limit 1; ")
            command.Parameters.AddWithValue("@rider_code", driverCode)
            Dim value = db.ExecuteScalar(command)
            Return If(value Is Nothing OrElse IsDBNull(value), 0, CInt(value))
        End Using
    End Function

    ''' <summary>
    ''' 伝票の更新日時が、このマネージャーを作ったときのもの (秒まで) と同じか。
    ''' </summary>
    Private Function IsUnchanged(db As MySqlFacade) As Boolean
        Using command As New MySqlCommand("select update_date from d_denpyou where id = @id for update; ")
            command.Parameters.AddWithValue("@id", _orderId)
            Dim value = db.ExecuteScalar(command)
            If value Is Nothing OrElse IsDBNull(value) Then Return False
            Dim current = CDate(value)
            Return current.AddTicks(-(current.Ticks Mod TimeSpan.TicksPerSecond)) = _updateDate.AddTicks(-(_updateDate.Ticks Mod TimeSpan.TicksPerSecond))
        End Using
    End Function

End Class

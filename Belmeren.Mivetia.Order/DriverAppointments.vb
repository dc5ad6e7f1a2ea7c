' Loads one day's driver assignments from MySQL and turns each result row into a locked scheduler
' Appointment. The query joins each rider to non-deleted orders and to the receipt and delivery
' customer rows of each order. It keeps only rows whose delivery time falls on the selected day.
' Each appointment is owned by the driver code and spans from the receipt time to the delivery
' time.
Imports System.Collections.ObjectModel
Imports System.Text
Imports Infragistics.Controls.Schedules
Imports MySql.Data.MySqlClient
Imports Belmeren.Database
Imports Belmeren.dss.Forms2

Public NotInheritable Class DriverAppointments

    Public Shared Function Create(ByVal selectedDate As DateTime) As ObservableCollection(Of Appointment)
        'Appointmentオブジェクト作成
        '=========================================================================================================
        Dim _result As New ObservableCollection(Of Appointment)
        '=========================================================================================================
        'Viewレコード取得
        '=========================================================================================================
        Dim _command As New StringBuilder

        ' distinct drops identical rows the joins can produce, for example when an order is linked
        ' to the same rider more than once.
        _command.AppendLine("select distinct ")
        _command.AppendLine("	dd.denpyou_code as order_code, ")
        _command.AppendLine("	dd.denpyou_bikou as order_note, ")
        _command.AppendLine("	mr.id as driver_id, ")
        _command.AppendLine("	mr.rider_code as driver_code, ")
        _command.AppendLine("	mr.rider_mei as driver_name, ")
        _command.AppendLine("	mk_r.kokyaku_mei as receipt_name, ")
        _command.AppendLine("	mk_r.juusho2 as receipt_address, ")
        _command.AppendLine("	ddk_r.yotei_date as receipt_date, ")
        _command.AppendLine("	mk_d.kokyaku_mei as deliver_name, ")
        _command.AppendLine("	mk_d.juusho2 as deliver_address, ")
        _command.AppendLine("	ddk_d.yotei_date as deliver_date ")
        _command.AppendLine("from ")
        _command.AppendLine("	m_rider mr ")
        _command.AppendLine("	inner join d_denpyou_rider ddr ")
        _command.AppendLine("		on mr.id = ddr.rider_id ")
        _command.AppendLine("	inner join d_denpyou dd ")
        _command.AppendLine("		on dd.id = ddr.denpyou_id ")
        ' Orders whose sakujo_flg is not 0 are left out.
        _command.AppendLine("		and dd.sakujo_flg = 0 ")
        _command.AppendLine("	inner join d_denpyou_kokyaku ddk_r ")
        _command.AppendLine("		on dd.id = ddk_r.denpyou_id ")
        ' The order_no 0 customer row supplies the receipt name, address and time, and the
        ' order_no 19 row supplies the delivery ones; inner joins drop orders that lack either
        ' row.
        _command.AppendLine("		and ddk_r.order_no = 0 ")
        _command.AppendLine("	inner join m_kokyaku mk_r ")
        _command.AppendLine("		on ddk_r.kokyaku_id = mk_r.id ")
        _command.AppendLine("	inner join d_denpyou_kokyaku ddk_d ")
        _command.AppendLine("		on dd.id = ddk_d.denpyou_id ")
        _command.AppendLine("		and ddk_d.order_no = 19 ")
        _command.AppendLine("	inner join m_kokyaku mk_d ")
        _command.AppendLine("		on ddk_d.kokyaku_id = mk_d.id ")
        _command.AppendLine("where ")
        ' The window runs from @selected_date to one second before the next day; for a date at
        ' midnight that is 00:00:00 through 23:59:59. Only the delivery time is filtered, so a
        ' receipt on an earlier day still appears.
        _command.AppendLine("	ddk_d.yotei_date between @selected_date and date_add( date_add(@selected_date, interval 1 day), interval -1 second) ")
        ' Sorted by rider code, then delivery time, so each driver's appointments arrive in time
        ' order.
        _command.AppendLine("order by mr.rider_code, ddk_d.yotei_date ")

        Dim _table As DataTable = Nothing
        'MySqlコマンド準備
        Using mySqlCommand As New MySqlCommand(_command.ToString)
            ' The date is passed as a parameter, not concatenated into the SQL text.
            mySqlCommand.Parameters.AddWithValue("@selected_date", selectedDate)
            'MySqlCommand取得
            Using mySqlFacade = Belmeren.Database.MySqlFacade.Create(ConnectionInfo.ConnectionString)
                ' The facade is disposed as soon as the table has been read.
                _table = mySqlFacade.GetDataTable(mySqlCommand)
            End Using
        End Using
        '=========================================================================================================
        'テーブルの都合上Rowで繰り返し
        '=========================================================================================================
        For Each _row As DataRow In _table?.Rows
            ' Id is the order code, and both owner ids are the driver code, matching the resource
            ' and primary calendar ids built by the view model. Start and End are converted to
            ' UTC, with the Tokyo time zone id recorded for each.
            _result.Add(New Appointment With {
                .IsLocked = True,
                .Id = _row("order_code").ToString,
                .OwningResourceId = _row("driver_code").ToString,
                .OwningCalendarId = _row("driver_code").ToString,
                .Subject = _row("deliver_name").ToString,
                .Location = _row("deliver_address").ToString,
                .Description = _row("order_note").ToString,
                .Start = _row.ToDateTime("receipt_date").ToUniversalTime,
                .StartTimeZoneId = "Tokyo Standard Time",
                .End = _row.ToDateTime("deliver_date").ToUniversalTime,
                .EndTimeZoneId = "Tokyo Standard Time",
                .IsTimeZoneNeutral = False
            })
        Next
        '=========================================================================================================
        'DataTableの解放
        '=========================================================================================================
        _table?.Reset()
        ' Empty when no row matches the selected day.
        Return _result
    End Function

End Class

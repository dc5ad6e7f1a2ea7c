' Builds the same one-day set of locked scheduler journals as DriverJournals.Create, using an
' identical query and mapping. The only difference is OwningCalendarId, which gets a "-J" suffix
' after the rider code. These entries therefore land in a separate calendar, while the resource id
' stays the plain rider code. Rows are read in rider-code then kanryou_date order and added in
' that order.
Imports System.Collections.ObjectModel
Imports Infragistics.Controls.Schedules
Imports Belmeren.Database
Imports MySql.Data.MySqlClient
Imports System.Text

Public NotInheritable Class DriverJournals2

    Public Shared Function Create(selectedDate As Date) As ObservableCollection(Of Infragistics.Controls.Schedules.Journal)
        Dim result = New ObservableCollection(Of Infragistics.Controls.Schedules.Journal)

        Dim commandText = New StringBuilder()

        commandText.AppendLine("select ")
        commandText.AppendLine("	dd.denpyou_code as order_code, ")
        commandText.AppendLine("	dd.denpyou_bikou as order_note, ")
        commandText.AppendLine("	mr.id as driver_id, ")
        commandText.AppendLine("	mr.rider_code as driver_code, ")
        commandText.AppendLine("	mr.rider_mei as driver_name, ")
        commandText.AppendLine("	ddk.order_no as order_no, ")
        commandText.AppendLine("	ddk.kokyaku_mei as kokyaku_name, ")
        ' A null arrival_date makes the start fall back to kanryou_date, and the end becomes
        ' kanryou_date plus 15 minutes. For example, 14:30 with no arrival yields 14:30–14:45.
        commandText.AppendLine("	if(ddk.arrival_date is null, ddk.kanryou_date, ddk.arrival_date) as arrival_date, ")
        commandText.AppendLine("	if(ddk.arrival_date is null, addtime(ddk.kanryou_date, '00:15:00'), ddk.kanryou_date) as kanryou_date ")
        commandText.AppendLine("from ")
        commandText.AppendLine("	m_rider mr ")
        commandText.AppendLine("	inner join d_denpyou_rider ddr ")
        commandText.AppendLine("		on mr.id = ddr.rider_id ")
        commandText.AppendLine("	inner join d_denpyou dd ")
        commandText.AppendLine("		on dd.id = ddr.denpyou_id ")
        commandText.AppendLine("		and dd.sakujo_flg = 0 ")
        commandText.AppendLine("	inner join d_denpyou_kokyaku ddk ")
        commandText.AppendLine("		on dd.id = ddk.denpyou_id ")
        commandText.AppendLine("		and ddk.order_no >= 0 ")
        commandText.AppendLine("where ")
        ' Upper bound is one second short of a day after @selected_date, so BETWEEN stays within
        ' one calendar day when the date carries no time part.
        commandText.AppendLine("	ddk.kanryou_date between @selected_date and date_add( date_add(@selected_date, interval 1 day), interval -1 second) ")
        commandText.AppendLine("	and dd.denpyou_shubetsu_id in (100, 110, 111) ")
        commandText.AppendLine("order by   ")
        commandText.AppendLine("	mr.rider_code, ddk.kanryou_date ")

        Dim table As DataTable

        Using command = New MySqlCommand(commandText.ToString())
            command.Parameters.AddWithValue("@selected_date", selectedDate)
            Using facade = MySqlFacade.Create(ConnectionInfo.ConnectionString)
                table = facade.GetDataTable(command)
            End Using
        End Using

        For Each row As DataRow In table?.Rows

            result.Add(New Infragistics.Controls.Schedules.Journal() With
            {
                .Id = $"{row("order_code").ToString()}_{CInt(row("order_no")).ToString("00")}",
                .IsLocked = True,
                .OwningResourceId = row("driver_code").ToString(),
                .OwningCalendarId = $"{row("driver_code").ToString()}-J",
                .Subject = $"{row("kokyaku_name").ToString()}",
                .Description = $"{row("order_note").ToString()}",
                .Start = row.ToDateTime("arrival_date").ToUniversalTime,
                .StartTimeZoneId = "Tokyo Standard Time",
                .End = row.ToDateTime("kanryou_date").ToUniversalTime,
                .EndTimeZoneId = "Tokyo Standard Time"
            })
        Next
        ' Drops the table's data after the copy; the journals built above are what the caller
        ' receives.
        table?.Reset()
        Return result
    End Function

End Class

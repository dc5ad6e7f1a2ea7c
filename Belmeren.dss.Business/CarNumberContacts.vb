' Builds the rows of the car number contact sheet for a set of slip IDs. Create runs one MySQL
' query that joins each slip to its two customer rows, its optional number and its first rider. It
' then maps each returned row into a CarNumberContact. GetCities trims each address to the text
' before its first digit, so the pickup and delivery cells show only that leading part.
Imports System.Collections.ObjectModel
Imports System.Reflection
Imports System.Text
Imports System.Text.RegularExpressions
Imports MySql.Data.MySqlClient
Imports Belmeren.Database
Imports Belmeren.Tools.Utilities

''' <summary>
''' 車番連絡書用紙データクラス
''' </summary>
Public NotInheritable Class CarNumberContacts

    ''' <summary>
    ''' 車番連絡書用紙リストインスタンス生成処理
    ''' </summary>
    ''' <param name="ids">伝票ID</param>
    ''' <returns>インスタンスリスト</returns>
    Public Shared Function Create(ids As IEnumerable(Of Integer)) As ObservableCollection(Of CarNumberContact)
        Dim items As New ObservableCollection(Of CarNumberContact)
        ' An empty ID list returns an empty collection without touching the database, so the in ()
        ' clause below is never built empty.
        If Not ids.Any() Then
            Return items
        End If

        'SQL文作成
        Dim sb As New StringBuilder()
        DbModule.SetMethodAndDatabaseName(sb, MethodInfo.GetCurrentMethod)

        sb.AppendLine("select  ")
        sb.AppendLine("	concat( coalesce(ddk_r.juusho2, ''), coalesce(ddk_r.juusho3, '') ) as receipt_address, ")
        sb.AppendLine("	coalesce(ddk_r.kokyaku_mei, '') as receipt_name, ")
        sb.AppendLine("	ddk_r.yotei_date as receipt_date, ")
        sb.AppendLine("	concat( coalesce(ddk_d.juusho2, ''), coalesce(ddk_d.juusho3, '') ) as deliver_address, ")
        sb.AppendLine("	coalesce(ddk_d.kokyaku_mei, '') as deliver_name, ")
        sb.AppendLine("	ddk_d.yotei_date as deliver_date, ")
        sb.AppendLine("	coalesce(ddn.number, '') as number, ")
        sb.AppendLine("	coalesce(mr.rider_mei, '') as rider_name, ")
        sb.AppendLine("	coalesce(mr.cellular_tel, '') as cellphone, ")
        sb.AppendLine("	coalesce(dd.denpyou_bikou, '') as note ")
        sb.AppendLine("from d_denpyou dd ")
        ' Both customer joins are inner joins, so a slip without both an order_no 0 and an
        ' order_no 19 customer row is left out of the result. The number and rider joins are left
        ' joins, and coalesce turns their missing values into empty strings.
        sb.AppendLine("	inner join d_denpyou_kokyaku ddk_r ")
        sb.AppendLine("		on dd.id = ddk_r.denpyou_id and ddk_r.order_no = 0 ")
        sb.AppendLine("	inner join d_denpyou_kokyaku ddk_d ")
        sb.AppendLine("		on dd.id = ddk_d.denpyou_id and ddk_d.order_no = 19 ")
        sb.AppendLine("	left join d_denpyou_number ddn ")
        sb.AppendLine("		on dd.id = ddn.denpyou_id ")
        sb.AppendLine("	left join d_denpyou_rider ddr ")
        sb.AppendLine("		on dd.id = ddr.denpyou_id and ddr.rider_order_no = 1 ")
        sb.AppendLine("	left join m_rider mr ")
        sb.AppendLine("		on ddr.rider_id = mr.id ")
        sb.AppendLine("where  ")
        ' IDs that don't exist, or that fail the type and status filters, simply produce no row,
        ' so the result can hold fewer items than ids.
        sb.AppendLine($"	dd.id in ({String.Join(",", ids)}) and ")
        sb.AppendLine("	dd.denpyou_shubetsu_id in (100, 110, 111) and ")
        sb.AppendLine("	dd.denpyou_status between 10 and 49; ")

        Dim dt As DataTable = Nothing

        Using cmd As New MySqlCommand(sb.ToString)
            Using facede As MySqlFacade = MySqlFacade.Create(ConnectionInfo.ConnectionString)
                dt = facede.GetDataTable(cmd)
            End Using
        End Using

        ' The display number counts rows from 1 in result order. The query has no order by, so the
        ' sequence follows whatever order the database returns.
        Dim number As Integer = 1
        For Each dr As DataRow In dt.Rows
            Dim deliverCity = GetCities(dr("deliver_address").ToString)
            Dim receiptCity = GetCities(dr("receipt_address").ToString)
            ' Each date cell holds two lines: month/day with the abbreviated weekday, then the
            ' AM/PM designator and 12-hour time, both in the current culture. Each name cell puts
            ' the GetCities prefix above the customer name. CarType and CompanyName are always
            ' empty.
            Dim item As New CarNumberContact With {
                .CarNumber = dr("number").ToString(),
                .CarType = "",
                .Cellphone = PhoneNumber.Format(CType(dr("cellphone").ToString(), String)),
                .CompanyName = "",
                .DeliverDate = $"{CType(dr, DataRow).ToDateTime("deliver_date"):M/d(ddd)}" & vbCrLf & $"{CType(dr, DataRow).ToDateTime("deliver_date"):tth:mm}",
                .DeliverName = $"{deliverCity}" & vbCrLf & dr("deliver_name"),
                .DriverName = CType(dr("rider_name").ToString(), String),
                .Note = CType(dr("note").ToString(), String),
                .Number = $"{number}",
                .ReceiptDate = $"{CType(dr, DataRow).ToDateTime("receipt_date"):M/d(ddd)}" & vbCrLf & $"{CType(dr, DataRow).ToDateTime("receipt_date"):tth:mm}",
                .ReceiptName = $"{receiptCity}" & vbCrLf & dr("receipt_name")
            }
            items.Add(item)
            number += 1
        Next

        If dt IsNot Nothing Then
            ' Reset clears the table's rows and schema only after every row has been copied into
            ' items.
            dt.Reset()
        End If
        Return items
    End Function

    ''' <summary>
    ''' 文字列から都道府県名を抜き出して返す処理
    ''' </summary>
    ''' <param name="address">住所を表す表す文字列</param>
    ''' <returns>都道府県名</returns>
    Private Shared Function GetCities(address As String) As String
        Dim cities As String = ""
        If Not String.IsNullOrEmpty(address) Then
            ' Splitting on any single digit and keeping the first piece gives the text before the
            ' first digit. For example, "Chuo 1-2-3" gives "Chuo ". An address with no digits
            ' comes back whole, and one that starts with a digit gives an empty string.
            Dim splitArray As String() = Regex.Split(address, "\d")
            If splitArray.Any() Then
                cities = splitArray.First()
            End If
        End If
        Return cities
    End Function

End Class

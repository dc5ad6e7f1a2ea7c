Imports System.Globalization
Imports System.Threading
Imports Belmeren.Database
Imports Belmeren.dss.Business
Imports Belmeren.dss.Forms2
Imports GrapeCity.ActiveReports
Imports MySql.Data.MySqlClient

''' <summary>
''' Rows the report tests insert (customers, fixed slips with their charges, earlier bills), all
''' under codes starting with "RPT", and what they read back from the printed pages.
''' </summary>
Friend Module ReportData

    ''' <summary>
    ''' Prepare puts both thread cultures to this culture, and Money formats with it. Expected
    ''' strings then come out the way the reports print them.
    ''' </summary>
    Public ReadOnly Japanese As CultureInfo = CultureInfo.GetCultureInfo("ja-JP")

    ''' <summary>The bill settings the tests print with: every balance item shown, under its caption.</summary>
    Private ReadOnly BillSettings As String() = {
        "IsVisiblePreviousCharge", "1", "IsVisiblePreviousReceipt", "1", "IsVisiblePreviousAdjustment", "1",
        "IsVisibleCarryOver", "1", "IsVisiblePresentBalance", "1",
        "PresentChargeName", "今回ご請求額", "PreviousChargeName", "前回ご請求額", "PreviousReceiptName", "ご入金額",
        "PreviousAdjustmentName", "調整額", "CarryOverName", "繰越金額", "PresentBalanceName", "今回残高"}

    ''' <summary>
    ''' Holds each touched key's value from before the first change, or Nothing if the key had no
    ''' row or held a null. SetSetting records a key only once, so calling Prepare again before
    ''' Restore keeps the first values.
    ''' </summary>
    Private ReadOnly _savedSettings As New Dictionary(Of String, Object)

    ''' <summary>
    ''' Removes earlier test rows, sets the bill settings and the given ones (key, value, key,
    ''' value...) and loads them. <see cref="Restore"/> removes the rows and puts the settings back.
    ''' </summary>
    Public Sub Prepare(ParamArray settings As String())
        ' Reports format in the application's culture, which Mono takes from the UI culture.
        Thread.CurrentThread.CurrentCulture = Japanese
        Thread.CurrentThread.CurrentUICulture = Japanese
        ' Rows left by an earlier run that stopped before Restore are removed first, so they
        ' cannot show up on this run's pages.
        ClearRows()
        ' The fixed settings come first and the caller's pairs after them. Each pair is an upsert,
        ' so a caller key that repeats a fixed key wins. The array must have an even length: with
        ' the 22 fixed entries, Prepare("X") gives 23 entries, and reading entry 22 throws.
        Dim pairs = BillSettings.Concat(settings).ToArray()
        For index = 0 To pairs.Length - 1 Step 2
            SetSetting(pairs(index), pairs(index + 1))
        Next
        ' The reset runs once, after every key has been written, so what it reads includes all of
        ' them.
        ResetSettings()
    End Sub

    ''' <summary>Removes the test rows and puts back the settings <see cref="Prepare"/> changed.</summary>
    Public Sub Restore()
        ' Test rows go first, and then each saved setting is put back.
        ClearRows()
        For Each saved In _savedSettings
            ' A key that had no row, or held a null, before Prepare is deleted, not given a value.
            If saved.Value Is Nothing Then
                Execute("delete from m_system where search_key = @p0", saved.Key)
            Else
                Execute("update m_system set value = @p1 where search_key = @p0", saved.Key, saved.Value)
            End If
        Next
        ' Emptied so that the next Prepare records the values as they stand at that point.
        _savedSettings.Clear()
        ' A second reset runs so that SystemInfo reads the restored values and not the test ones.
        ResetSettings()
    End Sub

    ''' <summary>
    ''' Child rows are deleted before their parents because each child delete finds its ids through
    ''' d_denpyou or d_seikyuu. If the parents went first, those subqueries would match nothing and
    ''' the child rows would stay behind.
    ''' </summary>
    Private Sub ClearRows()
        Execute("delete from d_denpyou_kokyaku where denpyou_id in (select id from d_denpyou where denpyou_code like 'RPT%')")
        Execute("delete from d_denpyou_ryoukin where denpyou_id in (select id from d_denpyou where denpyou_code like 'RPT%')")
        Execute("delete from d_denpyou_takuhaibin where denpyou_id in (select id from d_denpyou where denpyou_code like 'RPT%')")
        ' Parcel masters are matched only by name, so callers of AddCourierSlip must give names
        ' that start with "RPT" for them to be removed.
        Execute("delete from m_takuhaibin where takuhaibin_mei like 'RPT%'")
        Execute("delete from d_seikyuu_to_denpyou where seikyuu_id in (select id from d_seikyuu where account_code like 'RPT%')")
        ' Detail rows share the id of their bill, which is how AddBill and AddIssuedBill insert
        ' them.
        Execute("delete from d_seikyuu_detail where id in (select id from d_seikyuu where account_code like 'RPT%')")
        Execute("delete from d_seikyuu where account_code like 'RPT%'")
        Execute("delete from d_denpyou where denpyou_code like 'RPT%'")
        Execute("delete from m_kokyaku_tel where kokyaku_code like 'RPT%'")
        Execute("delete from m_kokyaku where kokyaku_code like 'RPT%'")
        ' Billers are matched by name, so AddBiller needs "RPT" names to be cleaned up.
        Execute("delete from m_seikyuu_info where name like 'RPT%'")
    End Sub

    ''' <summary>
    ''' The current value is read only the first time a key is seen. The write is a MySQL upsert: it
    ''' inserts the row, or updates it when search_key already exists under a unique key.
    ''' </summary>
    Private Sub SetSetting(key As String, value As String)
        If Not _savedSettings.ContainsKey(key) Then
            Using command As New MySqlCommand("select value from m_system where search_key = @key")
                command.Parameters.AddWithValue("@key", key)
                Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
                    Dim before = db.ExecuteScalar(command)
                    ' Both a missing row and a null column are stored as Nothing, which Restore
                    ' treats as "delete".
                    _savedSettings(key) = If(before Is Nothing OrElse IsDBNull(before), Nothing, before)
                End Using
            End Using
        End If
        ' @p1 appears twice in the statement but is bound once, because Execute names parameters
        ' by position.
        Execute("insert into m_system (search_key, value) values (@p0, @p1) on duplicate key update value = @p1", key, value)
    End Sub

    Private Sub ResetSettings()
        Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
            SystemInfo.Reset(db)
        End Using
    End Sub

    Public Sub Execute(sql As String, ParamArray values As Object())
        Using command As New MySqlCommand(sql)
            For index = 0 To values.Length - 1
                command.Parameters.AddWithValue("@p" & index.ToString(CultureInfo.InvariantCulture), values(index))
            Next
            Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
                db.ExecuteNonQuery(command)
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Returns the table's highest id. Callers take this as the id of the row they just inserted,
    ''' which holds only while ids grow and nothing else inserts in between.
    ''' </summary>
    Private Function LastId(Optional table As String = "d_denpyou") As Integer
        Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
            Return Convert.ToInt32(db.ExecuteScalar(New MySqlCommand("select max(id) from " & table)))
        End Using
    End Function

    Public Sub AddCustomer(code As String, name As String, zipcode As String, Optional company As String = Nothing)
        Execute("insert into m_kokyaku (kokyaku_code, kaisha_code, kokyaku_mei, yuubin_bangou, juusho1_id, juusho2, juusho3, shime_bi, shiharai_bi, shiharai_site) " &
                "values (@p0, @p3, @p1, @p2, 13, '千代田区丸の内1-1', '丸の内ビル', 31, 31, 1)", code, name, zipcode, company)
        Execute("insert into m_kokyaku_tel (kokyaku_code, kokyaku_tel_id, tel) values (@p0, 1, '03-1111-2222')", code)
    End Sub

    ''' <summary>A finished spot slip billed monthly: base charge = sales, with its subtotal and total rows.</summary>
    Public Function AddSlip(code As String, account As String, day As Date, sales As Decimal, Optional advance As Decimal = 0D) As Integer
        Execute("insert into d_denpyou (denpyou_code, denpyou_status, denpyou_shubetsu_id, shiharai_houhou_id, account_date, seikyuu_bikou) " &
                "values (@p0, 60, 100, 2, @p1, '')", code, day)
        Dim id = LastId()
        AddStops(id, account)
        ' With sales 10000 and advance 500 the slip gets kind 1 = 10000, 19 = 10000, 29 = 500 and
        ' 49 = 10500. With no advance, kind 29 is not written and 49 equals sales.
        AddCharge(id, 1, sales)
        AddCharge(id, 19, sales)
        If advance <> 0D Then AddCharge(id, 29, advance)
        AddCharge(id, 49, sales + advance)
        Return id
    End Function

    ''' <summary>A payment slip (type 210): the amounts are stored negative, their total as kind 78.</summary>
    Public Sub AddReceipt(code As String, account As String, day As Date, amount As Decimal)
        Execute("insert into d_denpyou (denpyou_code, denpyou_status, denpyou_shubetsu_id, shiharai_houhou_id, account_date, seikyuu_bikou) " &
                "values (@p0, 60, 210, 11, @p1, '')", code, day)
        Dim id = LastId()
        AddStops(id, account)
        ' AddReceipt(..., 3000) stores -3000 under both kinds 71 and 78.
        AddCharge(id, 71, -amount)
        AddCharge(id, 78, -amount)
    End Sub

    ''' <summary>A bill issued earlier for the customer, whose present balance the next bill carries.</summary>
    Public Sub AddBill(account As String, beginDate As Date, endDate As Date, presentBalance As Decimal)
        ' Every bill is coded 'RPT-BILL', but ClearRows finds bills by account_code, so the
        ' account must start with "RPT" for cleanup.
        Execute("insert into d_seikyuu (seikyuu_code, account_code, begin_date, end_date, submit_date, pay_plan_date) " &
                "values ('RPT-BILL', @p0, @p1, @p2, @p2, @p2)", account, beginDate, endDate)
        ' The detail takes its id from a select on account and end date. If the account already
        ' has a bill ending that day, a detail row is written for each match. Charge, present
        ' balance and balance all get the same amount.
        Execute("insert into d_seikyuu_detail (id, present_charge, present_balance, balance) " &
                "select id, @p1, @p1, @p1 from d_seikyuu where account_code = @p0 and end_date = @p2", account, presentBalance, endDate)
    End Sub

    ''' <summary>
    ''' A bill issued for the period with its present charge, over one slip carrying the sales,
    ''' advance and final discount given.
    ''' </summary>
    Public Sub AddIssuedBill(account As String, beginDate As Date, endDate As Date, charge As Decimal, sales As Decimal, advance As Decimal, discount As Decimal)
        Execute("insert into d_seikyuu (seikyuu_code, account_code, begin_date, end_date, submit_date, pay_plan_date) " &
                "values ('RPT-BILL', @p0, @p1, @p2, @p2, @p2)", account, beginDate, endDate)
        Dim billId = LastId("d_seikyuu")
        Execute("insert into d_seikyuu_detail (id, present_charge, present_balance, balance) values (@p0, @p1, @p1, @p1)", billId, charge)
        ' The slip is coded from the bill id (bill 42 gives "RPT-S42") and dated at the period
        ' start. It is given no advance, so its total row equals sales.
        Dim slipId = AddSlip(String.Format("RPT-S{0}", billId), account, beginDate, sales)
        Execute("insert into d_seikyuu_to_denpyou (seikyuu_id, denpyou_id) values (@p0, @p1)", billId, slipId)
        ' The advance and discount are added straight to the slip, so neither enters its kind 49
        ' total. Both rows are written even when zero.
        Execute("insert into d_denpyou_ryoukin (denpyou_id, ryoukin_kubun_id, price) values (@p0, 29, @p1), (@p0, 81, @p2)", slipId, advance, discount)
    End Sub

    ''' <summary>A finished courier slip (type 130): its parcels by name, count and unit price, charged as "other".</summary>
    Public Sub AddCourierSlip(code As String, account As String, day As Date, ParamArray parcels As (Name As String, Count As Integer, Price As Decimal)())
        Execute("insert into d_denpyou (denpyou_code, denpyou_status, denpyou_shubetsu_id, shiharai_houhou_id, account_date, seikyuu_bikou) " &
                "values (@p0, 60, 130, 2, @p1, '')", code, day)
        Dim id = LastId()
        AddStops(id, account)
        Dim total = 0D
        For Each parcel In parcels
            ' A new master row is inserted for each parcel, even when a name repeats.
            Execute("insert into m_takuhaibin (takuhaibin_mei, tanka) values (@p0, @p1)", parcel.Name, parcel.Price)
            ' max(takuhaibin_id) picks the master row inserted just before.
            Execute("insert into d_denpyou_takuhaibin (denpyou_id, takuhaibin_id, count, unit_price) " &
                    "select @p0, max(takuhaibin_id), @p1, @p2 from m_takuhaibin", id, parcel.Count, parcel.Price)
            ' Parcels of 2 × 800 and 1 × 1200 give 2800, which is written as kinds 10, 19 and 49.
            total += parcel.Count * parcel.Price
        Next
        AddCharge(id, 10, total)
        AddCharge(id, 19, total)
        AddCharge(id, 49, total)
    End Sub

    ''' <summary>
    ''' Each slip gets three stop rows. The first, with order_no -9999, carries the billed account's
    ''' code; the second and third, with orders 0 and 19, carry the other two stops' names and
    ''' addresses.
    ''' </summary>
    Private Sub AddStops(id As Integer, account As String)
        Execute("insert into d_denpyou_kokyaku (denpyou_id, kokyaku_id, order_no, kokyaku_code, kokyaku_mei) values (@p0, 1, -9999, @p1, '請求先')", id, account)
        Execute("insert into d_denpyou_kokyaku (denpyou_id, kokyaku_id, order_no, kokyaku_mei, juusho2) values (@p0, 2, 0, '荷受商店', '港区芝1-1')", id)
        Execute("insert into d_denpyou_kokyaku (denpyou_id, kokyaku_id, order_no, kokyaku_mei, juusho2) values (@p0, 3, 19, '荷届倉庫', '品川区東品川2-2')", id)
    End Sub

    Private Sub AddCharge(id As Integer, kind As Integer, price As Decimal)
        Execute("insert into d_denpyou_ryoukin (denpyou_id, ryoukin_kubun_id, price) values (@p0, @p1, @p2)", id, kind, price)
    End Sub

    ''' <summary>The biller as the bill screens list it (Billers.Create), by name.</summary>
    Public Function AddBiller(name As String) As Biller
        Execute("insert into m_seikyuu_info (name, zip_code, prefecture_id, address2, address3, tel_no, fax_no, bank_account_area1, information_area1, invoice_number) " &
                "values (@p0, '1050011', 13, '港区芝公園1-1', '', '03-0000-0000', '', '東西銀行 本店 普通 1234567', 'お知らせ', 'T1234567890123')", name)
        ' The list is loaded again and searched by name. First throws if no biller has that name,
        ' and returns the first one if several do.
        Return Billers.Create().First(Function(b) b.Name = name)
    End Function

    ''' <summary>The statement the bill search screen prints for a customer and period.</summary>
    Public Function SearchStatement(account As String, beginDate As Date, endDate As Date, submitDate As Date) As BillStatement
        Dim statement As New BillStatement With {
            .AccountCode = account,
            .BeginDate = beginDate,
            .EndDate = Belmeren.Tools.Utilities.DateTimeExtension.DateEnd(endDate),
            .SubmitDate = submitDate
        }
        statement.SetOrderData(Nothing, False)
        Return statement
    End Function

    Public Function Money(value As Decimal) As String
        ' Uses the ja-JP currency format, the same culture the reports are printed in.
        Return value.ToString("c", Japanese)
    End Function

    ''' <summary>The texts printed on a page, top to bottom.</summary>
    Public Function Texts(report As SectionReport, pageNumber As Integer) As List(Of String)
        ' pageNumber counts from 1. Items at the same height are read left to right.
        Return report.Document.Pages(pageNumber - 1).Items.OrderBy(Function(i) i.Top).ThenBy(Function(i) i.Left).Select(Function(i) i.Text).ToList()
    End Function

End Module

Imports System.Reflection
Imports Belmeren.Database
Imports Belmeren.dss.Business
Imports Belmeren.dss.Forms2
Imports MySql.Data.MySqlClient
Imports Xunit

<Collection("Database")>
Public Class RegularTests

    ''' <summary>A customer already in the master, as the regular screens pick it.</summary>
    Private Shared Function StoredCustomer(db As MySqlFacade, type As CustomerType, name As String) As Customer
        ' The customer is stored in the master before use, with its ids and code taken from the
        ' code generator.
        Dim customer As New Customer With {.CustomerType = type, .Name = name, .Kana = "テスト", .PrefectureId = 13, .Address = "新宿区西新宿2-8-1"}
        Dim generator = CustomerCodeGenerator.Create(db)
        ' Id and AccountId each take a value read from generator.NewId.
        customer.Id = generator.NewId
        customer.AccountId = generator.NewId
        customer.Code = generator.NewCustomerCode
        ' The customer is stored through OrderUpdater's insert statement on the caller's
        ' connection, so the regular can then refer to it by id.
        db.ExecuteNonQuery(OrderUpdater.GetInsertCustomer(customer, 1))
        Return customer
    End Function

    ''' <summary>
    ''' Builds a regular over the given period, with its client, receipt, delivery and account
    ''' parties stored as master customers, and asserts that Regist succeeds before returning it.
    ''' </summary>
    Friend Shared Function RegisterRegular(beginDate As Date, endDate As Date) As Regular
        Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
            SystemInfo.Reset(db)
        End Using
        ' A random six-character suffix gives each run's regular a title that no other test has
        ' used.
        Dim regular As New Regular With {
            .SlipType = SlipTypes.Regular, .Title = "定期" & Guid.NewGuid().ToString("N").Substring(0, 6), .PatternId = 1,
            .BeginDate = beginDate, .EndDate = endDate, .Week = &B101010, .Price = 5000D, .Discount = 500D,
            .BeginTime = "09:00", .EndTime = "17:00"}
        ' The register is given the same start and end times as the regular.
        Dim register As New RegularRegister(regular) With {.StartTime = "09:00", .EndTime = "17:00"}
        Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
            Dim client = StoredCustomer(db, CustomerType.Client, "定期依頼主")
            regular.ClientId = client.Id
            ' The account is the client itself, and the account party is read back from the master
            ' by the client's id.
            regular.AccountId = client.Id
            register.SetClient(client)
            register.SetReceipt(StoredCustomer(db, CustomerType.Receipt, "定期荷受"))
            register.SetDeliver(StoredCustomer(db, CustomerType.Deliver, "定期荷届"))
            register.SetAccount(Customer.Create(db, client.Id))
        End Using
        Assert.True(register.Regist(1))
        Return regular
    End Function

    <Fact>
    Public Sub RegistersARegularWithItsWeekdaysAndPeriod()
        ' The period runs from 10 days ago to 10 days ahead, so it spans today.
        Dim regular = RegisterRegular(Date.Today.AddDays(-10), Date.Today.AddDays(10))

        Assert.NotEqual(0, regular.RegularId)
        Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
            Dim row = db.GetDataTable(RegularSelector.GetRegular(regular.RegularId)).Rows(0)
            Assert.Equal(regular.Title, row("title").ToString())
            ' The week mask &B101010 is stored as the integer 42.
            Assert.Equal(42, row.ToInt32("youbi"))
            Assert.Equal(Date.Today.AddDays(-10), row.ToDateTime("begin_date"))
            Assert.Equal(5000D, row.ToDecimal("price"))
            Assert.NotEqual(0, row.ToInt32("receipt_id"))
            ' A period that spans today yields one row from GetRegularPeriod.
            Assert.Equal(1, db.GetDataTable(RegularSelector.GetRegularPeriod(regular.RegularId)).Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub ARegularWhoseContractEndedIsNotInItsPeriod()
        ' A contract that ended 10 days ago yields no row from GetRegularPeriod.
        Dim regular = RegisterRegular(Date.Today.AddDays(-40), Date.Today.AddDays(-10))

        Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
            Assert.Equal(0, db.GetDataTable(RegularSelector.GetRegularPeriod(regular.RegularId)).Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub ADayOfARegularIsChargedItsPriceLessDiscountWithThatDaysTax()
        Dim day As New Date(2023, 6, 5)
        ' Tax asks a web service for the rate of a day; the test gives the answer in its place (10%).
        Dim rates = DirectCast(GetType(Tax).GetField("_dictionary", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing), Dictionary(Of Date, Decimal))
        rates(day) = 10D

        ' The worked example: 5,001 − 500 = 4,501 before tax, 10% of that is 450.1, which comes
        ' out as 450 tax, and 4,501 + 450 = 4,951 in total.
        Dim charge = DataTableFactory.CreateRegularCharge(SlipTypes.Regular, 5001D, 500D, day)
        ' Each charge row is picked by its price type id, and exactly one row must exist for each
        ' type that is asserted.
        Dim price = Function(type As PriceTypes) charge.Select("ryoukin_kubun_id = " & CInt(type)).Single().ToDecimal("price")

        Assert.Equal(5001D, price(PriceTypes.RegularOnce))
        Assert.Equal(4501D, price(PriceTypes.SalesSubtotalTF))
        Assert.Equal(450D, price(PriceTypes.SalesTax))
        Assert.Equal(4951D, price(PriceTypes.Total))

        ' A monthly regular is billed once a month, so a day of it is charged nothing.
        Dim monthly = DataTableFactory.CreateRegularCharge(SlipTypes.RegularMonthly, 5001D, 500D, day)
        Assert.Equal(0D, monthly.Select("ryoukin_kubun_id = " & CInt(PriceTypes.Total)).Single().ToDecimal("price"))
    End Sub

    ''' <summary>
    ''' A stop-over typed as a new customer that the master already holds is refused, as the other parties are,
    ''' and the regular is then not stored at all.
    ''' </summary>
    <Fact>
    Public Sub ARegularWhoseStopOverIsRefusedIsNotStored()
        Belmeren.Tests.WpfStandIns.Install()
        Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
            SystemInfo.Reset(db)
        End Using
        Dim regular As New Regular With {
            .SlipType = SlipTypes.Regular, .Title = "定期" & Guid.NewGuid().ToString("N").Substring(0, 6), .PatternId = 1,
            .BeginDate = Date.Today, .EndDate = Date.Today.AddDays(10), .Week = &B101010, .Price = 5000D, .Discount = 500D,
            .BeginTime = "09:00", .EndTime = "17:00"}
        Dim register As New RegularRegister(regular) With {.StartTime = "09:00", .EndTime = "17:00"}
        Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
            Dim client = StoredCustomer(db, CustomerType.Client, "定期依頼主")
            regular.ClientId = client.Id
            regular.AccountId = client.Id
            register.SetClient(client)
            register.SetReceipt(StoredCustomer(db, CustomerType.Receipt, "定期荷受"))
            register.SetDeliver(StoredCustomer(db, CustomerType.Deliver, "定期荷届"))
            register.SetAccount(Customer.Create(db, client.Id))
            ' A customer stored as a stop-at party supplies the name, kana, prefecture and address
            ' that the new stop-over row copies.
            Dim stored = StoredCustomer(db, CustomerType.StopAt, "定期立寄")
            regular.StopAtTable = DataTableFactory.CreateStopatList(0, db)
            Dim stopOver = regular.StopAtTable.NewRow()
            ' Every string column is set to an empty string first, so no text column is left empty
            ' of a value when the row is added.
            For Each column As DataColumn In regular.StopAtTable.Columns
                If column.DataType Is GetType(String) Then stopOver(column) = ""
            Next
            ' With id 0 and account_id 0, the row is a new customer rather than one picked from
            ' the master.
            stopOver("id") = 0
            stopOver("account_id") = 0
            stopOver("kokyaku_mei") = stored.Name
            stopOver("kokyaku_mei_kana") = stored.Kana
            stopOver("juusho1_id") = stored.PrefectureId
            stopOver("juusho2") = stored.Address
            stopOver("kakutei_flg") = 0
            stopOver("order_no") = 1
            stopOver("tachiyori_kubun_id") = 2
            regular.StopAtTable.Rows.Add(stopOver)

            ' Regist returns False for the refused stop-over.
            Assert.False(register.Regist(1))

            ' Counting rows by the run's unique title shows that no part of the regular was
            ' stored.
            Using count As New MySqlCommand("select count(*) from b_teikibin where title = @title")
                count.Parameters.AddWithValue("@title", regular.Title)
                Assert.Equal(0L, CLng(db.ExecuteScalar(count)))
            End Using
        End Using
    End Sub

End Class

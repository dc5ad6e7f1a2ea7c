Imports System.Windows.Forms
Imports Belmeren.dss.Business
Imports Belmeren.Tools.Controls2
Imports Xunit
Namespace Forms

    <Collection("Database")>
    Public Class BillSearchFormTests

        ''' <summary>
        ''' Each test gets its own customer code, because a new instance is built per test.
        ''' </summary>
        Private ReadOnly _code As String = Unique("B")

        ''' <summary>A customer closing on the 20th with a fixed order of 10,000 yen sales in the period 2024-04-21 to 2024-05-20.</summary>
        Public Sub New()
            Prepare()
            Execute("insert into m_kokyaku (kokyaku_code, kokyaku_mei, juusho1_id, juusho2, shiharai_houhou_id, shime_bi, shiharai_bi, shiharai_site, furikomi_id, shuuryou_houkoku_umu_flg, sakujo_flg) values (@p0, '請求発行テスト', 13, '千代田区1-1', 2, 20, 30, 1, 0, 0, 0)", _code)
            ' The customer's id is read back by its code, since the order rows below refer to it
            ' by id.
            Dim customerId = CInt(Scalar("select id from m_kokyaku where kokyaku_code = @p0", _code))
            ' @p1 fills both client_id and account_id, so the same customer places the order and
            ' is billed for it.
            Execute("insert into d_denpyou (denpyou_code, client_id, account_id, denpyou_status, denpyou_shubetsu_id, pattern_id, seikyuu_kokyaku_kubun_id, shiharai_houhou_id, sakujo_flg, touroku_date, account_date) values (@p0, @p1, @p1, 60, 100, 1, 1, 2, 0, '2024-05-01', '2024-05-01')", "O" & _code, customerId)
            Dim orderId = CInt(Scalar("select id from d_denpyou where denpyou_code = @p0", "O" & _code))
            ' One multi-row insert writes four customer rows for the order, each with its own
            ' order_no and all pointing to the same customer.
            Execute("insert into d_denpyou_kokyaku (denpyou_id, kokyaku_id, order_no, kokyaku_code, kokyaku_mei, reserve_flg) values (@p0, @p1, -9999, @p2, '請求発行テスト', 0), (@p0, @p1, -1, @p2, '請求発行テスト', 0), (@p0, @p1, 0, @p2, '請求発行テスト', 0), (@p0, @p1, 19, @p2, '請求発行テスト', 0)", orderId, customerId, _code)
            ' These are the order's charge rows, and the tests below expect 10,000 in sales from
            ' them.
            Execute("insert into d_denpyou_ryoukin (denpyou_id, ryoukin_kubun_id, unit_size, price) values (@p0, 1, 1, 10000), (@p0, 19, 1, 10000), (@p0, 41, 1, 1000), (@p0, 49, 1, 11000)", orderId)
        End Sub

        Private Sub SetConditions(ByVal form As BillSearchForm, ByVal code As String)
            Find(Of ExGcDate)(form, "cdtBeginDate").Value = New Date(2024, 4, 21)
            Find(Of ExGcDate)(form, "cdtEndDate").Value = New Date(2024, 5, 20)
            Find(Of ComboBox)(form, "cboCutoffDate").SelectedIndex = 0
            ' Only the From code is set here, and the form copies it into the To code, as the next
            ' test checks.
            Find(Of ExGcTextBox)(form, "ctxtCustomerCodeFrom").Text = code
            Find(Of ExCheckBox)(form, "chkHasSales").Checked = True
        End Sub

        <Fact>
        Public Sub SearchListsTheCustomersToBillWithTheirSalesAndTotal()
            Open(New BillSearchForm(), Sub(form)
                SetConditions(form, _code)
                Assert.Equal(_code, Find(Of ExGcTextBox)(form, "ctxtCustomerCodeTo").Text)

                Dim captions = Answering(Sub() Find(Of ExButton)(form, "btnSearch").PerformClick())

                Assert.Empty(captions)
                Dim grid = Find(Of ExGcMultiRow)(form, "cMultiRow")
                Assert.Equal(1, grid.RowCount)
                Assert.Equal(_code, grid.Rows(0).Cells("kokyaku_code").Value)
                ' sum_sales is read from the bound DataTable because the grid has no cell for it.
                Assert.Equal(10000D, CDec(DirectCast(grid.DataSource, DataTable).Rows(0)("sum_sales")))
                ' The rate is taken at the last second of the closing day, and sum_total is
                ' checked with the same Tax.Calculate. So the expected total follows whatever rate
                ' is set up, not a fixed one.
                Dim rate = Belmeren.dss.Forms2.Tax.Create(New Date(2024, 5, 20, 23, 59, 59)).Rate
                Assert.Equal(10000D + Belmeren.dss.Forms2.Tax.Calculate(10000D, rate), CDec(grid.Rows(0).Cells("sum_total").Value))
                Assert.Equal("ヒット件数 = 1件", grid.ColumnFooters(0).Cells("f_count").Value)
            End Sub)
        End Sub

        <Fact>
        Public Sub ASearchWithoutABillTypeOrWithNothingToBillIsRefused()
            Open(New BillSearchForm(), Sub(form)
                SetConditions(form, _code)
                ' With no kind of bill ticked, the search is refused with an error caption before
                ' it queries anything.
                Find(Of ExCheckBox)(form, "chkHasSales").Checked = False
                Find(Of ExCheckBox)(form, "chkHasBalance").Checked = False
                Find(Of ExCheckBox)(form, "chkHasReceipt").Checked = False
                Dim captions = Answering(Sub() Find(Of ExButton)(form, "btnSearch").PerformClick())
                Assert.Equal({"検索条件エラー"}, captions)

                ' SetConditions ticks the sales box again, and the "Z" prefix gives a code no
                ' customer has. So this time the search runs, finds nothing and tells so with the
                ' normal warning.
                SetConditions(form, "Z" & _code)
                captions = Answering(Sub() Find(Of ExButton)(form, "btnSearch").PerformClick())
                Assert.Equal({Belmeren.Tools.Utilities.Message.Caption.WarnNomal}, captions)
                Assert.Equal(0, Find(Of ExGcMultiRow)(form, "cMultiRow").RowCount)
            End Sub)
        End Sub

        <Fact>
        Public Sub TheDetailShowsTheBillOfTheSelectedCustomer()
            Open(New BillSearchForm(), Sub(form)
                SetConditions(form, _code)
                ' A submit date is set before the search, so the detail has one to issue with.
                Find(Of ExGcDate)(form, "dtSubmitDate").Value = New Date(2024, 5, 25)
                Answering(Sub() Find(Of ExButton)(form, "btnSearch").PerformClick())

                ' The Cancel answer closes the detail window, whose caption is the one collected.
                Dim captions = Answering(Sub() Find(Of ExButton)(form, "cbtnDetail").PerformClick(), DialogResult.Cancel)

                Assert.Equal({"請求明細書"}, captions)
            End Sub)
        End Sub

        <Fact>
        Public Sub ACustomerWhoseLatestBillIsEmptyIsListedByTheBalanceOfTheBillBefore()
            ' A bill still owing 5,000 yen, then an empty bill, for which no detail row is written.
            Execute("insert into d_seikyuu (seikyuu_code, account_code, begin_date, end_date, submit_date, pay_plan_date) values ('B-1', @p0, '2024-02-21', '2024-03-20', '2024-03-20', '2024-03-20'), ('B-2', @p0, '2024-03-21', '2024-04-20', '2024-04-20', '2024-04-20')", _code)
            ' Only B-1 gets a detail row, carrying 5,000 as its balance, while B-2 has none.
            Execute("insert into d_seikyuu_detail (id, present_charge, present_balance, balance) select id, 5000, 5000, 5000 from d_seikyuu where account_code = @p0 and seikyuu_code = 'B-1'", _code)

            Open(New BillSearchForm(), Sub(form)
                SetConditions(form, _code)
                Find(Of ExCheckBox)(form, "chkHasSales").Checked = False
                Find(Of ExCheckBox)(form, "chkHasBalance").Checked = True
                Answering(Sub() Find(Of ExButton)(form, "btnSearch").PerformClick())

                Dim rows = DirectCast(Find(Of ExGcMultiRow)(form, "cMultiRow").DataSource, DataTable).Rows
                Assert.Equal(1, rows.Count)
                ' The listed balance is the 5,000 from B-1 plus this period's total. So the search
                ' has to reach past the empty B-2 to the bill before it.
                Assert.Equal(5000D + CDec(rows(0)("sum_total")), CDec(rows(0)("balance")))
            End Sub)
        End Sub

        <Fact>
        Public Sub TwoBillsClosingOnTheSameDayListTheCustomerOnceWithTheLaterBillsBalance()
            Execute("insert into d_seikyuu (seikyuu_code, account_code, begin_date, end_date, submit_date, pay_plan_date) values ('B-1', @p0, '2024-03-21', '2024-04-20', '2024-04-20', '2024-04-20'), ('B-2', @p0, '2024-03-21', '2024-04-20', '2024-04-20', '2024-04-20')", _code)
            ' Both bills charge 3,000, but B-1 has a present balance of 3,000 and B-2, inserted
            ' second, one of 2,000.
            Execute("insert into d_seikyuu_detail (id, present_charge, present_balance, balance) select id, 3000, if(seikyuu_code = 'B-1', 3000, 2000), 0 from d_seikyuu where account_code = @p0", _code)

            Open(New BillSearchForm(), Sub(form)
                SetConditions(form, _code)
                Answering(Sub() Find(Of ExButton)(form, "btnSearch").PerformClick())

                Dim rows = DirectCast(Find(Of ExGcMultiRow)(form, "cMultiRow").DataSource, DataTable).Rows
                Assert.Equal(1, rows.Count)
                Assert.Equal(10000D, CDec(rows(0)("sum_sales")))
                ' The customer is listed once, and its balance starts from B-2's 2,000 rather than
                ' B-1's 3,000.
                Assert.Equal(2000D + CDec(rows(0)("sum_total")), CDec(rows(0)("balance")))
            End Sub)
        End Sub

        ''' <summary>Runs an action on the modal form of type T once it shows, then closes it with Cancel.</summary>
        Private Shared Sub WithModal(Of T As Form)(ByVal open As Action, ByVal onShown As Action(Of T))
            ' The flag makes onShown run once, even if the timer ticks again before the dialog has
            ' closed.
            Dim done = False
            ' A Windows Forms timer ticks on the UI thread, and the modal dialog's message loop
            ' keeps pumping while open() is blocked in it. That is how the tick can reach the
            ' dialog.
            Using timer As New Timer With {.Interval = 50}
                AddHandler timer.Tick,
                    Sub()
                        ' Visible and Modal together pick the dialog only once it is actually
                        ' showing as a modal.
                        Dim shown = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(f) f.Visible AndAlso f.Modal)
                        If shown Is Nothing OrElse done Then
                            Return
                        End If
                        done = True
                        Try
                            onShown(shown)
                        Finally
                            ' Cancel is set in Finally, so the dialog closes and open() returns
                            ' even if onShown throws.
                            shown.DialogResult = DialogResult.Cancel
                        End Try
                    End Sub
                timer.Start()
                ' open() returns only after the dialog has closed.
                open()
            End Using
            ThrowErrors()
            ' If this fails, no modal form of type T showed, so onShown never ran.
            Assert.True(done, "the form did not show")
        End Sub

        <Fact>
        Public Sub TheDetailShowsTheOrdersAndChargeAndTakesADiscountRate()
            Open(New BillSearchForm(), Sub(form)
                SetConditions(form, _code)
                Find(Of ExGcDate)(form, "dtSubmitDate").Value = New Date(2024, 5, 25)
                Answering(Sub() Find(Of ExButton)(form, "btnSearch").PerformClick())
                ' The total is read from the list before the detail opens, so the detail's charge
                ' can be compared with it.
                Dim total = CDec(Find(Of ExGcMultiRow)(form, "cMultiRow").Rows(0).Cells("sum_total").Value)
                Dim rows = 0
                Dim charge As Decimal? = Nothing
                Dim discount As Decimal? = Nothing

                WithModal(Of BillDetailForm)(
                    Sub() Find(Of ExButton)(form, "cbtnDetail").PerformClick(),
                    Sub(detail)
                        ' The values are copied to outer locals so the asserts can run after the
                        ' dialog has closed.
                        rows = Find(Of ExGcMultiRow)(detail, "multiRowDefault").RowCount
                        charge = Find(Of ExGcNumber)(detail, "numPresentCharge").Value
                        ' Setting the rate makes the form work out the discount price. For
                        ' example, 11,000 × 0.1 = 1,100, and 11,005 would give 1,100.5, floored to
                        ' 1,100.
                        Find(Of ExGcNumber)(detail, "numBestDiscountRate").Value = 10D
                        discount = Find(Of ExGcNumber)(detail, "numBestDiscountPrice").Value
                    End Sub)

                Assert.Equal(1, rows)
                Assert.Equal(total, charge.Value)
                Assert.Equal(Math.Floor(total * 0.1D), discount.Value)
            End Sub)
        End Sub

        <Fact>
        Public Sub TheDetailRefusesADiscountAboveTheCharge()
            Open(New BillSearchForm(), Sub(form)
                SetConditions(form, _code)
                Find(Of ExGcDate)(form, "dtSubmitDate").Value = New Date(2024, 5, 25)
                Answering(Sub() Find(Of ExButton)(form, "btnSearch").PerformClick())
                Dim total = CDec(Find(Of ExGcMultiRow)(form, "cMultiRow").Rows(0).Cells("sum_total").Value)
                Dim captions As List(Of String) = Nothing
                Dim charge As Decimal? = Nothing

                WithModal(Of BillDetailForm)(
                    Sub() Find(Of ExButton)(form, "cbtnDetail").PerformClick(),
                    Sub(detail)
                        ' A discount one yen above the charge raises a message, and the charge
                        ' read afterwards must be unchanged.
                        captions = Answering(Sub() Find(Of ExGcNumber)(detail, "numBestDiscountPrice").Value = total + 1D)
                        charge = Find(Of ExGcNumber)(detail, "numPresentCharge").Value
                    End Sub)

                Assert.Equal({"請求書発行"}, captions)
                Assert.Equal(total, charge.Value)
            End Sub)
        End Sub

        ''' <summary>The detail opens with the biller the DefaultBiller setting names selected and its address shown.</summary>
        <Fact>
        Public Sub TheDetailOpensWithTheDefaultBiller()
            ' Single fails unless exactly one biller has the id that the DefaultBiller setting
            ' holds.
            Dim biller = Billers.Create().Single(Function(b) b.Id = Belmeren.dss.Forms2.SystemInfo.DefaultBiller)
            Open(New BillSearchForm(), Sub(form)
                SetConditions(form, _code)
                Find(Of ExGcDate)(form, "dtSubmitDate").Value = New Date(2024, 5, 25)
                Answering(Sub() Find(Of ExButton)(form, "btnSearch").PerformClick())

                WithModal(Of BillDetailForm)(
                    Sub() Find(Of ExButton)(form, "cbtnDetail").PerformClick(),
                    Sub(detail)
                        Assert.Equal(biller.Id, DirectCast(Find(Of ComboBox)(detail, "cboBiller").SelectedItem, Biller).Id)
                        ' Contains is used because the address box shows the biller's name among
                        ' other text.
                        Assert.Contains(biller.Name, Find(Of ExGcTextBox)(detail, "ctxtMyAddr").Text)
                    End Sub)
            End Sub)
        End Sub

        <Fact>
        Public Sub IssuingFromTheDetailRegistersTheBillAndDropsItFromTheList()
            Open(New BillSearchForm(), Sub(form)
                SetConditions(form, _code)
                Find(Of ExGcDate)(form, "dtSubmitDate").Value = New Date(2024, 5, 25)
                Answering(Sub() Find(Of ExButton)(form, "btnSearch").PerformClick())
                Dim captions As List(Of String) = Nothing

                WithModal(Of BillDetailForm)(
                    Sub() Find(Of ExButton)(form, "cbtnDetail").PerformClick(),
                    Sub(detail) captions = Answering(Sub() Find(Of ExButton)(detail, "btnRegist").PerformClick(), DialogResult.Yes))

                Assert.Equal(Belmeren.Tools.Utilities.Message.Caption.ConfirmSubmit, captions.First())
                ' Registering writes one bill, not marked deleted, for the customer.
                Assert.Equal(1, CInt(Scalar("select count(*) from d_seikyuu where account_code = @p0 and sakujo_flg = 0", _code)))
                ' After registering, the list holds no row, so the issued customer is no longer
                ' offered for billing.
                Assert.Equal(0, Find(Of ExGcMultiRow)(form, "cMultiRow").RowCount)
            End Sub)
        End Sub

        ''' <summary>What the corporation mode's detail (the with-bill window) reads for the selected row, without a search of its own.</summary>
        <Fact>
        Public Sub TheWithBillStatementOfTheSelectedCustomerIsReadFromTheSubmitter()
            ' The view model is filled directly from a submitter and the customer, with no form or
            ' search involved.
            Dim submitter As New BillSubmitter With {.SubmitDate = New Date(2024, 5, 25)}
            Dim model As New WithBillSettingViewModel With {
                .IsHistory = False, .Account = Customer.Create(CInt(Scalar("select id from m_kokyaku where kokyaku_code = @p0", _code))), .Submitter = submitter,
                .BeginDate = New Date(2024, 4, 21), .EndDate = New Date(2024, 5, 20)}

            ' SetData reads the statement of the given customer and period into the model.
            model.SetData()

            Assert.Equal(_code, model.AccountCode)
            Assert.Equal(New Date(2024, 5, 25), model.IssueDate)
            Assert.Equal(1, model.Details.Rows.Count)
            ' The 10,000 is the sales of the order the constructor wrote.
            Assert.Equal(10000D, model.PriceSales)
        End Sub

        ''' <summary>The footer of the bill detail window (the single slip's bill), with tax added to the prices.</summary>
        <Fact>
        Public Sub TheBillDetailWindowCountsTheLinesTaxOnceInTheTotal()
            ' The model is disposable, so Using releases it after the check.
            Using model As New BillDetailViewModel With {.EndDate = New Date(2024, 5, 20)}
                ' The footer is one string with a line each for sales, total and billed amount.
                ' Splitting on CR and LF with empty entries removed accepts either line ending,
                ' and each line is compared with the current culture's currency format.
                model.Orders = New System.Collections.ObjectModel.ObservableCollection(Of BillOrder) From {New BillOrder With {.Sales = 10000D, .Tax = 1000D}}

                ' Sales, the total and the billed amount.
                Assert.Equal({10000D, 11000D, 11000D}.Select(Function(value) value.ToString("c")), model.FooterPrices.Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries))
            End Using
        End Sub

    End Class

End Namespace

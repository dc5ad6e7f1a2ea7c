Imports System.Collections.ObjectModel
Imports Belmeren.dss.Business
Imports Belmeren.Mivetia.Order
Imports Belmeren.Tests.VB.Forms
Imports Belmeren.Tests.VB.Forms.FormTesting
Imports Xunit
Imports WpfStandIns = Belmeren.Tests.WpfStandIns

Namespace Order

    ''' <summary>
    ''' The monthly slip window (SumTotalWindow, menus 3031/13031, opened from the order list with its rows) as it
    ''' drives ClosingViewModel: a changed discount recalculates tax and total, Update saves them, the pages move
    ''' through the listed slips, and a billed slip can be neither updated nor deleted.
    ''' </summary>
    <Collection("Database")>
    Public Class ClosingTests
        Implements IDisposable

        Public Sub New()
            FormTesting.Prepare()
            WpfStandIns.ClearShown()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            WpfStandIns.ClearShown()
        End Sub

        ''' <summary>A monthly slip of 100,000 yen (tax 10,000) for a new customer, billed under billCode if given; returns its row as the order list reads it.</summary>
        Private Shared Function MonthlySlip(billCode As String) As OrderRow
            ' Unique codes let each call add a new customer and slip without clashing with earlier
            ' runs.
            Dim code = Unique("MC")
            Execute("insert into m_kokyaku (kokyaku_code, kokyaku_mei, kokyaku_mei_kana, juusho1_id, juusho2, shime_bi, shiharai_houhou_id, furikomi_id, sakujo_flg) values (@p0, '月極テスト', 'ツキギメ', 13, '千代田区1-1', 20, 2, 0, 0)", code)
            ' Pointing account_id at the row's own id makes the customer its own account.
            Execute("update m_kokyaku set account_id = id where kokyaku_code = @p0", code)
            Dim customerId = CInt(Scalar("select id from m_kokyaku where kokyaku_code = @p0", code))
            Dim slip = Unique("JM")
            ' The account_date falls inside the April period of the bill row that a bill code
            ' adds.
            Execute("insert into d_denpyou (denpyou_code, client_id, account_id, denpyou_status, denpyou_shubetsu_id, shiharai_houhou_id, account_date, cancel_flg, sakujo_flg, touroku_date, update_date) values (@p0, @p1, @p1, 50, 121, 2, '2024-04-30', 0, 0, now(), now())", slip, customerId)
            Dim orderId = CInt(Scalar("select id from d_denpyou where denpyou_code = @p0", slip))
            ' Without a bill code the slip is left unbilled, which the update and delete tests
            ' need.
            If billCode IsNot Nothing Then
                Execute("insert into d_seikyuu (seikyuu_code, account_code, begin_date, end_date, sakujo_flg) values (@p0, @p1, '2024-04-01', '2024-04-30', 0)", billCode, code)
                ' last_insert_id() takes the id of the bill inserted just above, so these two
                ' statements must stay together and in this order.
                Execute("insert into d_seikyuu_to_denpyou (seikyuu_id, denpyou_id) values (last_insert_id(), @p0)", orderId)
            End If
            ' Each of the four order positions gets the same customer.
            For Each orderNo As Integer In {-9999, -1, 0, 19}
                Execute("insert into d_denpyou_kokyaku (denpyou_id, kokyaku_id, order_no, kokyaku_code, kokyaku_mei) values (@p0, @p1, @p2, @p3, '月極テスト')", orderId, customerId, orderNo, code)
            Next
            ' The lines hold 100,000 under kinds 18 and 19, tax of 10,000 under 41 and the total
            ' under 49, which is 100,000 + 10,000 = 110,000.
            For Each line In {(18, 100000D), (19, 100000D), (41, 10000D), (49, 110000D)}
                Execute("insert into d_denpyou_ryoukin (denpyou_id, ryoukin_kubun_id, price) values (@p0, @p1, @p2)", orderId, line.Item1, line.Item2)
            Next
            ' The row is read back through OrderSearcher, so the view model gets it in the shape
            ' the order list gives it.
            Return New OrderSearcher With {.OrderId = orderId}.GetCollection().Single()
        End Function

        ''' <summary>
        ''' Returns the stored price of one charge kind of the slip.
        ''' </summary>
        Private Shared Function Price(orderId As Integer, kind As Integer) As Decimal
            Return CDec(Scalar("select price from d_denpyou_ryoukin where denpyou_id = @p0 and ryoukin_kubun_id = @p1", orderId, kind))
        End Function

        <Fact>
        Public Sub ADiscountRecalculatesTheSlipAndUpdateSavesIt()
            Dim first = MonthlySlip(Nothing)
            Dim second = MonthlySlip(Nothing)
            Dim rows As New ObservableCollection(Of OrderRow) From {first, second}
            Dim viewModel As New ClosingViewModel With {.OperatorInfo = SignedIn, .OriginOrders = rows, .FilteredInOrders = New ObservableCollection(Of OrderRow)(rows)}
            viewModel.Current = first
            ' 01 / 02 means the first of two listed slips.
            Assert.Equal("01 / 02", viewModel.PageCaption)
            Assert.Equal(100000D, viewModel.Monthly)
            Assert.False(viewModel.PreviewCommand.CanExecute)

            viewModel.Discount = 20000D
            ' Worked numbers: 100,000 − 20,000 = 80,000, and the tax on that at 10% is 8,000.
            Assert.Equal(8000D, viewModel.Tax)
            Assert.True(viewModel.UpdateCommand.CanExecute)
            viewModel.UpdateCommand.Execute()
            Assert.Equal({"月極伝票更新: 伝票を更新します。よろしいですか?"}, WpfStandIns.Shown)
            ' Kind 40 now holds the discount, 19 drops to 80,000, tax kind 41 to 8,000, and total
            ' kind 49 to 80,000 + 8,000 = 88,000.
            Assert.Equal(20000D, Price(first.伝票ID, 40))
            Assert.Equal(80000D, Price(first.伝票ID, 19))
            Assert.Equal(8000D, Price(first.伝票ID, 41))
            Assert.Equal(88000D, Price(first.伝票ID, 49))
            ' The current row is refreshed with the saved discount as well.
            Assert.Equal(20000D, viewModel.Current.顧客値引)

            viewModel.NextCommand.Execute()
            Assert.Equal(second.伝票ID, viewModel.Current.伝票ID)
            Assert.Equal("02 / 02", viewModel.PageCaption)
            Assert.False(viewModel.NextCommand.CanExecute)
        End Sub

        <Fact>
        Public Sub ABilledSlipCanBeNeitherUpdatedNorDeleted()
            ' A unique bill code adds a bill row linked to the slip, and that link is what makes
            ' the slip billed.
            Dim billed = MonthlySlip(Unique("S"))
            Dim rows As New ObservableCollection(Of OrderRow) From {billed}
            Dim viewModel As New ClosingViewModel With {.OperatorInfo = SignedIn, .OriginOrders = rows, .FilteredInOrders = New ObservableCollection(Of OrderRow)(rows)}
            viewModel.Current = billed
            Assert.True(viewModel.IsBilled)
            Assert.False(viewModel.UpdateCommand.CanExecute)
            Assert.False(viewModel.DeleteCommand.CanExecute)
        End Sub

        ''' <summary>A deleted slip stays on its page, and Next moves on to the following slip.</summary>
        <Fact>
        Public Sub ADeletedSlipKeepsItsPageAndNextMovesOn()
            Dim first = MonthlySlip(Nothing)
            Dim second = MonthlySlip(Nothing)
            Dim rows As New ObservableCollection(Of OrderRow) From {first, second}
            Dim viewModel As New ClosingViewModel With {.OperatorInfo = SignedIn, .OriginOrders = rows, .FilteredInOrders = New ObservableCollection(Of OrderRow)(rows)}
            viewModel.Current = first

            viewModel.DeleteCommand.Execute()
            Assert.True(viewModel.IsDeleted)
            ' The deleted slip is still counted, so the caption stays at 01 / 02 instead of
            ' dropping to one page.
            Assert.Equal("01 / 02", viewModel.PageCaption)
            viewModel.NextCommand.Execute()
            Assert.Equal(second.伝票ID, viewModel.Current.伝票ID)
        End Sub

    End Class

End Namespace

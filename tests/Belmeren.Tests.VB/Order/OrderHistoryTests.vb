Imports Belmeren.Mivetia.Order
Imports Belmeren.Tests.VB.Forms
Imports Belmeren.Tests.VB.Forms.FormTesting
Imports Xunit

Namespace Order

    ''' <summary>
    ''' A customer's order history (OrderHistroyWindow, opened from the history control of the order screens) as its
    ''' window drives OrderHistoryViewModel: the orders where the customer plays the chosen role, and the chosen
    ''' order handed back.
    ''' </summary>
    <Collection("Database")>
    Public Class OrderHistoryTests

        Public Sub New()
            FormTesting.Prepare()
        End Sub

        ''' <summary>A customer of the master billed to itself.</summary>
        Private Shared Function NewCustomer(name As String) As Integer
            Return FormTesting.NewCustomer(Unique("OH"), name, "リレキ", billedToItself:=True)
        End Function

        ''' <summary>An order registered today with the client, loading and delivery places given; returns its id.</summary>
        Private Shared Function NewOrder(clientId As Integer, receiptId As Integer, deliverId As Integer) As Integer
            Dim code = Unique("OH")
            Execute("insert into d_denpyou (denpyou_code, client_id, account_id, denpyou_status, denpyou_shubetsu_id, pattern_id, shiharai_houhou_id, cancel_flg, sakujo_flg, touroku_date, update_date) values (@p0, @p1, @p1, 10, 100, 1, 2, 0, 0, now(), now())", code, clientId)
            Dim orderId = CInt(Scalar("select id from d_denpyou where denpyou_code = @p0", code))
            For Each place In {(-9999, clientId), (-1, clientId), (0, receiptId), (19, deliverId)}
                Execute("insert into d_denpyou_kokyaku (denpyou_id, kokyaku_id, order_no, kokyaku_mei, juusho1_id) values (@p0, @p1, @p2, (select kokyaku_mei from m_kokyaku where id = @p1), 13)", orderId, place.Item2, place.Item1)
            Next
            Execute("insert into d_denpyou_ryoukin (denpyou_id, ryoukin_kubun_id, price) values (@p0, 1, 5000)", orderId)
            Return orderId
        End Function

        <Fact>
        Public Sub TheCustomersOrdersAreListedByRoleAndTheChosenOneIsHandedBack()
            Dim customer = NewCustomer("履歴テスト商店")
            Dim other = NewCustomer("履歴テスト工業")
            Dim asClient = NewOrder(customer, customer, other)
            Dim asDeliver = NewOrder(other, other, customer)

            Dim viewModel As New OrderHistoryViewModel With {.OperatorInfo = SignedIn, .ClientId = customer}
            viewModel.Initialize()
            viewModel.IsClient = True
            Assert.Equal({asClient}, viewModel.Orders.Select(Function(o) o.伝票ID))
            viewModel.IsClient = False
            viewModel.IsDeliver = True
            Assert.Equal({asDeliver}, viewModel.Orders.Select(Function(o) o.伝票ID))

            viewModel.Order = viewModel.Orders.Single()
            Assert.True(viewModel.AcceptCommand.CanExecute)
            viewModel.AcceptCommand.Execute()
            Assert.Equal(asDeliver, viewModel.SelectedOrderId)
        End Sub

        ''' <summary>
        ''' The order screens' history control (HistoryViewModel): empty until it has a customer, then the orders
        ''' where the customer plays the role switched on.
        ''' </summary>
        <Fact>
        Public Sub TheHistoryControlListsTheCustomersOrdersOfTheRoleSwitchedOn()
            Dim customer = NewCustomer("履歴テスト倉庫")
            Dim other = NewCustomer("履歴テスト問屋")
            Dim asReceipt = NewOrder(other, customer, other)
            NewOrder(customer, other, other)

            Dim viewModel As New HistoryViewModel()
            Assert.Empty(viewModel.Orders)
            Assert.False(viewModel.HasData)
            viewModel.CustomerId = customer
            viewModel.BeginDate = Date.Today.AddMonths(-1)
            viewModel.IsReceipt = True
            Assert.Equal({asReceipt}, viewModel.Orders.Select(Function(o) o.伝票ID))
            Assert.True(viewModel.HasData)
            Assert.Equal(asReceipt, viewModel.Order.伝票ID)
        End Sub

        ''' <summary>
        ''' The history control lets go of the order shown once the role switched on has no orders, so accepting
        ''' hands back none.
        ''' </summary>
        <Fact>
        Public Sub TheHistoryControlLetsGoOfTheOrderWhenTheRoleHasNone()
            Dim customer = NewCustomer("履歴テスト荷主")
            NewOrder(customer, customer, customer)

            Dim viewModel As New HistoryViewModel()
            viewModel.CustomerId = customer
            viewModel.BeginDate = Date.Today.AddMonths(-1)
            viewModel.IsReceipt = True
            Assert.True(viewModel.HasData)
            viewModel.IsStopAt = True
            Assert.Empty(viewModel.Orders)
            Assert.False(viewModel.HasData)
            Assert.Null(viewModel.Order)
        End Sub

        ''' <summary>
        ''' The order slip's history list (HistoryControl): a double-click on its column header copies no order.
        ''' </summary>
        <Fact>
        Public Sub ADoubleClickOnTheHistoryListsHeaderCopiesNoOrder()
            Dim customer = NewCustomer("履歴テスト本舗")
            NewOrder(customer, customer, NewCustomer("履歴テスト支店"))
            Using form As New System.Windows.Forms.Form()
                Dim history As New Belmeren.dss.Business.HistoryControl()
                form.Controls.Add(history)
                form.Show()
                history.Show()
                history.SetGridData(customer, Belmeren.dss.Business.CustomerType.Client)
                Dim fixes = 0
                AddHandler history.Fixed, Sub() fixes += 1
                Dim grid = Find(Of System.Windows.Forms.DataGridView)(history, "grdHistory")
                Assert.Equal(1, grid.RowCount)

                ' Mono's grid raises no CellDoubleClick for a header, so the control's handler gets the header's cell as .NET's does.
                GetType(Belmeren.dss.Business.HistoryControl).GetMethod("grid_CellDoubleClick", System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic).
                    Invoke(history, {grid, New System.Windows.Forms.DataGridViewCellEventArgs(0, -1)})

                Assert.Equal(0, fixes)
            End Using
        End Sub

    End Class

End Namespace

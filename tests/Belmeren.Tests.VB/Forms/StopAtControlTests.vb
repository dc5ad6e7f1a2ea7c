Imports System.Windows.Forms
Imports Belmeren.dss.Business
Imports Belmeren.Tools.Controls2
Imports Xunit
Namespace Forms

    ''' <summary>
    ''' Shares the Database collection, so these tests never run alongside the other database tests.
    ''' </summary>
    <Collection("Database")>
    Public Class StopAtControlTests

        ''' <summary>
        ''' The order seeded by the constructor, which starts with exactly one stop.
        ''' </summary>
        Private ReadOnly _orderId As Integer
        ''' <summary>
        ''' The second customer, who is not on the order and is the one the tests add or switch to.
        ''' </summary>
        Private ReadOnly _customerId As Integer

        ''' <summary>An order with one stop-over (a delivery), and another customer to add.</summary>
        Public Sub New()
            Prepare()
            Dim code = Unique("T")
            ' Both customers are inserted in one statement, with codes code and code & "2";
            ' payment id 1 is what the typed-code test reads back as PaymentWay.Cash.
            Execute("insert into m_kokyaku (kokyaku_code, kokyaku_mei, juusho1_id, juusho2, shiharai_houhou_id, sakujo_flg) values (@p0, '立寄一', 13, '千代田区2-2', 1, 0), (@p1, '立寄二', 13, '港区3-3', 1, 0)", code, code & "2")
            ' The ids are read back by code, since the inserts do not return them.
            Dim first = CInt(Scalar("select id from m_kokyaku where kokyaku_code = @p0", code))
            _customerId = CInt(Scalar("select id from m_kokyaku where kokyaku_code = @p0", code & "2"))
            Execute("insert into d_denpyou (denpyou_code, client_id, account_id, denpyou_status, denpyou_shubetsu_id, pattern_id, sakujo_flg, touroku_date) values (@p0, @p1, @p1, 10, 100, 1, 0, now())", "O" & code, first)
            _orderId = CInt(Scalar("select id from d_denpyou where denpyou_code = @p0", "O" & code))
            ' The single stop: the first customer at order_no 1 with tachiyori_kubun_id 2, which
            ' the change test expects as the dialog's StopAtType, and which puts a newly added
            ' stop at order_no 2.
            Execute("insert into d_denpyou_kokyaku (denpyou_id, kokyaku_id, order_no, kokyaku_code, kokyaku_mei, juusho1_id, juusho2, tachiyori_kubun_id, reserve_flg) values (@p0, @p1, 1, @p2, '立寄一', 13, '千代田区2-2', 2, 0)", _orderId, first, code)
        End Sub

        Private Function Host() As Form
            Dim form As New Form With {.Size = New Drawing.Size(1000, 600)}
            ' OperatorInfo and OrderId are set before the form is shown and before the table is
            ' given.
            Dim control As New StopAtControl With {.Name = "stopAt", .Dock = DockStyle.Fill, .OperatorInfo = SignedIn, .OrderId = _orderId}
            form.Controls.Add(control)
            form.Show()
            ' The control starts hidden; the order screen shows it when its stops are opened.
            control.Show()
            ' The order screen gives the control the order's stops.
            control.Table = DataTableFactory.CreateStopatList(_orderId)
            ' The caller owns the form and disposes it with Using.
            Return form
        End Function

        <Fact>
        Public Sub AStopOverIsAddedAfterTheOrdersStopsWithItsType()
            Using form = Host()
                Dim control = Find(Of StopAtControl)(form, "stopAt")
                ' Baseline: only the fixture's one stop.
                Assert.Equal(1, control.Table.Rows.Count)
                Find(Of CustomerControl)(form, "cstStopAt").SetCustomerInfo(Customer.Create(_customerId))
                ' rdoReceipt is expected to give the added row tachiyori_kubun_id 1.
                Find(Of RadioButton)(form, "rdoReceipt").Checked = True

                Answering(Sub() Find(Of Button)(form, "btnAdd").PerformClick())

                Assert.Equal(2, control.Table.Rows.Count)
                Dim added = control.Table.Rows(1)
                Assert.Equal(_customerId, CInt(added("id")))
                Assert.Equal("立寄二", added("kokyaku_mei"))
                ' order_no 2 places the new stop after the one existing stop.
                Assert.Equal(2, CInt(added("order_no")))
                Assert.Equal(1, CInt(added("tachiyori_kubun_id")))
                ' After adding, the customer control is cleared to CustomerId 0.
                Assert.Equal(0, Find(Of CustomerControl)(form, "cstStopAt").CustomerId)
            End Using
        End Sub

        <Fact>
        Public Sub AStopOverCustomerIsFoundByTheCodeTyped()
            Using form = Host()
                TypeCode(Find(Of CustomerControl)(form, "cstStopAt"), CStr(Scalar("select kokyaku_code from m_kokyaku where id = @p0", _customerId)))

                Dim found = Find(Of CustomerControl)(form, "cstStopAt").Customer
                Assert.Equal(_customerId, found.Id)
                ' The payment way comes from the seeded shiharai_houhou_id of 1.
                Assert.Equal(PaymentWay.Cash, found.PaymentWay)
            End Using
        End Sub

        <Fact>
        Public Sub AnEmptyStopOverIsNotAdded()
            Using form = Host()
                ' With no customer chosen, the add shows one message captioned 立寄先 and the table
                ' keeps its single row.
                Dim captions = Answering(Sub() Find(Of Button)(form, "btnAdd").PerformClick())

                Assert.Equal({"立寄先"}, captions)
                Assert.Equal(1, Find(Of StopAtControl)(form, "stopAt").Table.Rows.Count)
            End Using
        End Sub

        <Fact>
        Public Sub ChangingAStopOverTakesTheTypeChosenInItsForm()
            Using form = Host()
                Dim grid = Find(Of DataGridView)(form, "grdStopAt")
                ' btnChange acts on the selected row, here the fixture's stop.
                grid.Rows(0).Selected = True
                Dim done = False
                ' btnChange shows StopAtForm and does not return until it closes, so a Windows
                ' Forms timer, which ticks on this thread while the dialog's message loop runs,
                ' drives the dialog every 50 ms.
                Using timer As New Timer With {.Interval = 50}
                    AddHandler timer.Tick,
                        Sub()
                            Dim dialog = Application.OpenForms.OfType(Of StopAtForm)().FirstOrDefault(Function(f) f.Visible)
                            ' The timer keeps ticking after the dialog is handled; done makes the
                            ' handler act only once, and only after a visible StopAtForm exists.
                            If dialog Is Nothing OrElse done Then
                                Return
                            End If
                            done = True
                            Assert.Equal("立寄一", dialog.Customer.Name)
                            Assert.Equal(2, dialog.Customer.StopAtType)
                            ' The type is chosen by the radio button's text inside pnlStopAtType,
                            ' not by its name.
                            dialog.Controls.Find("pnlStopAtType", True)(0).Controls.OfType(Of RadioButton)().First(Function(r) r.Text = "引取＆届け").Checked = True
                            Find(Of Button)(dialog, "btnFix").PerformClick()
                        End Sub
                    timer.Start()
                    Find(Of Button)(form, "btnChange").PerformClick()
                End Using
                ThrowErrors()

                ' done proves the handler found and filled the dialog before btnChange returned.
                Assert.True(done)
                Dim row = Find(Of StopAtControl)(form, "stopAt").Table.Rows(0)
                ' Choosing 引取＆届け stores type 3 and its name in the row.
                Assert.Equal(3, CInt(row("tachiyori_kubun_id")))
                Assert.Equal("引取＆届け", row("tachiyori_kubun_mei"))
            End Using
        End Sub

        <Fact>
        Public Sub ChangingAStopOverToAnotherCustomerTakesThatCustomersCode()
            ' The other customer's code is read before the screen opens, both for typing into the
            ' dialog and for the final check.
            Dim code = CStr(Scalar("select kokyaku_code from m_kokyaku where id = @p0", _customerId))
            Using form = Host()
                Find(Of DataGridView)(form, "grdStopAt").Rows(0).Selected = True
                Dim done = False
                Using timer As New Timer With {.Interval = 50}
                    AddHandler timer.Tick,
                        Sub()
                            Dim dialog = Application.OpenForms.OfType(Of StopAtForm)().FirstOrDefault(Function(f) f.Visible)
                            If dialog Is Nothing OrElse done Then
                                Return
                            End If
                            done = True
                            ' The dialog has its own cstStopAt control; typing the code there
                            ' looks the customer up.
                            TypeCode(Find(Of CustomerControl)(dialog, "cstStopAt"), code)
                            Find(Of Button)(dialog, "btnFix").PerformClick()
                        End Sub
                    timer.Start()
                    Find(Of Button)(form, "btnChange").PerformClick()
                End Using
                ThrowErrors()

                Dim row = Find(Of StopAtControl)(form, "stopAt").Table.Rows(0)
                Assert.Equal(_customerId, CInt(row("id")))
                ' The row takes both the new customer's id and code.
                Assert.Equal(code, row("kokyaku_code"))
            End Using
        End Sub

    End Class

End Namespace

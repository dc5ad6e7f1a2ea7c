Imports System.Windows.Forms
Imports Belmeren.dss.Business
Imports Belmeren.Tests.VB.Forms
Imports Belmeren.Tests.VB.Forms.FormTesting
Imports Belmeren.Tools.Controls2
Imports Xunit
Imports CustomerControl = Belmeren.Mivetia.Order2.CustomerControl
Imports FunctionButton = Belmeren.Mivetia.Order2.FunctionButton

Namespace Order2

    ''' <summary>
    ''' The order slip (menu 1010/11010, and 3080/11030 as the interrupt slip): a new order entered for its
    ''' customers, priced by a pattern and registered; history, deletion and the driver of an arranged order.
    ''' Customers' addresses are ones the map server does not know, so no route search runs (its distance
    ''' needs the map engine's Windows DLL).
    ''' </summary>
    <Collection("Database")>
    Public Class OrderFormTests

        ''' <summary>
        ''' Id of the pattern the constructor inserts. xUnit builds a new instance for each test, so
        ''' every test inserts its own pattern row and prices with it.
        ''' </summary>
        Private ReadOnly _pattern As Integer

        ''' <summary>A pattern charged by distance: 1,000 yen for each 10 km begun.</summary>
        Public Sub New()
            FormTesting.Prepare()
            ' One past the highest id gives an id the table does not hold yet. On an empty table
            ' max is NULL, coalesce turns it into 0, and the pattern gets id 1.
            _pattern = CInt(Scalar("select coalesce(max(pattern_id), 0) + 1 from m_ryoukin_kihon"))
            ' The 3,300 asserted below is priced from a unit of 10 and a price of 1000. The name
            ' comes from Unique, as the customers' names do.
            Execute("insert into m_ryoukin_kihon (pattern_id, ryoukin_kbn_id, pattern_name, unit_size, price, calculate_type) values (@p0, 1, @p1, 10, 1000, 2)", _pattern, Unique("距離"))
        End Sub

        ''' <summary>
        ''' Every test's steps run inside Open's callback, and only after FollowBindings has been
        ''' applied to the slip, so no test touches a control before that.
        ''' </summary>
        Private Shared Sub OpenSlip(Of T As {Form, Belmeren.dss.Forms2.IOperatable})(ByVal form As T, ByVal steps As Action(Of T))
            Open(form, Sub(slip)
                FollowBindings(slip)
                steps(slip)
            End Sub)
        End Sub

        ''' <summary>
        ''' Clicks the function button whose name is the key padded to two digits, so 1 finds btn01
        ''' and 11 finds btn11. The answers go to Answering, and the tests compare the returned list
        ''' with the captions of the dialogs they expect.
        ''' </summary>
        Private Shared Function Press(ByVal form As Control, ByVal key As Integer, ByVal ParamArray answers() As DialogResult) As List(Of String)
            Return Answering(Sub() Find(Of FunctionButton)(form, "btn" & key.ToString("00")).PerformClick(), answers)
        End Function

        ''' <summary>
        ''' Only types into the panel's boxes, with a fixed kana, and fixes nothing. Callers follow
        ''' it with Click on btnFix; the test of an unfixed customer leaves that step out.
        ''' </summary>
        Private Shared Sub Fill(ByVal form As Control, ByVal panel As String, ByVal name As String, ByVal tel As String, ByVal address As String)
            Dim control = Find(Of CustomerControl)(form, panel)
            Find(Of ExGcTextBox)(control, "txtCustomerName").Text = name
            Find(Of ExGcTextBox)(control, "txtCustomerKana").Text = "テスト"
            Find(Of ExGcTextBox)(control, "txtTel").Text = tel
            Find(Of ExGcTextBox)(control, "txtAddress").Text = address
        End Sub

        ''' <summary>A telephone number of the customer's own, so a search by it finds only that customer.</summary>
        Private Shared Function Telephone(ByVal name As String) As String
            ' The name's hash is made non-negative, cut to its last eight decimal digits and
            ' padded: a hash of 123456789 gives 0323456789, and a hash of 42 gives 0300000042.
            Return "03" & (CLng(Math.Abs(name.GetHashCode())) Mod 100000000L).ToString("00000000")
        End Function

        Private Shared Function Click(ByVal form As Control, ByVal panel As String, ByVal button As String) As List(Of String)
            ' Clicks a button inside the named customer panel and answers OK to the dialog it
            ' raises.
            Return Answering(Sub() Find(Of ExButton)(Find(Of CustomerControl)(form, panel), button).PerformClick(), DialogResult.OK)
        End Function

        Private Shared Function History(ByVal form As Control) As Control
            ' Single throws unless tlpMain holds exactly one history control, and the tests look
            ' it up only after the client has been fixed.
            Return Find(Of TableLayoutPanel)(form, "tlpMain").Controls.OfType(Of HistoryControl)().Single()
        End Function

        ''' <summary>Enters a client (who is also the pickup) and a delivery, fixing each, with the history closed.</summary>
        Private Shared Sub EnterCustomers(ByVal form As Control, ByVal client As String, ByVal deliver As String)
            ' F1 comes first, as in every test that types into a slip.
            Press(form, 1)
            Fill(form, "cstClient", client, Telephone(client), "架空町1-1")
            ' Fixing the client brings up the history, which the next line closes before the other
            ' panels are fixed.
            Click(form, "cstClient", "btnFix")
            Answering(Sub() Find(Of Button)(History(form), "btnClose").PerformClick())
            ' The pickup panel is fixed with nothing typed into it, and this step leaves the
            ' client as the pickup.
            Click(form, "cstReceipt", "btnFix")
            Fill(form, "cstDeliver", deliver, "0398765432", "架空町2-2")
            Click(form, "cstDeliver", "btnFix")
        End Sub

        ''' <summary>
        ''' An instance method because it reads _pattern. It repeats the pricing steps the first
        ''' test writes out, then registers with F11 and answers Yes to the question asked.
        ''' </summary>
        Private Function PriceAndRegister(ByVal form As Control) As List(Of String)
            Dim charge = Find(Of ChargeControl)(form, "charge")
            Find(Of ColorBoxComboBox)(charge, "cboPattern").SelectedValue = _pattern
            Find(Of ExGcNumber)(charge, "numBase").Value = 25D
            Return Press(form, 11, DialogResult.Yes)
        End Function

        ''' <summary>The slip showing an order, as the order list opens it.</summary>
        Private Shared Function Slip(Of T As {Belmeren.Mivetia.Order2.BaseOrderForm2, New})(ByVal orderId As Integer) As T
            ' Single below needs the search for this id to return exactly one order. The same
            ' collection serves as both the original and the filtered list.
            Dim orders = New OrderSearcher With {.OrderId = orderId}.GetCollection()
            Return New T With {.OriginOrders = orders, .FilteredInOrders = New System.Collections.ObjectModel.ObservableCollection(Of OrderRow)(orders), .Current = orders.Single()}
        End Function

        Private Shared Function OrderOf(ByVal client As String) As Integer
            ' Deleted orders drop out through sakujo_flg. A later registration for the same client
            ' raises the result, which the history test uses to tell two orders apart. With no
            ' match, max gives NULL and the CInt conversion fails.
            Return CInt(Scalar("select max(d.id) from d_denpyou d join m_kokyaku k on k.id = d.client_id where k.kokyaku_mei = @p0 and d.sakujo_flg = 0", client))
        End Function

        <Fact>
        Public Sub AnOrderEnteredForItsCustomersIsPricedByThePatternAndRegistered()
            Dim client = Unique("依頼")
            Dim deliver = Unique("荷届")
            OpenSlip(New Belmeren.Mivetia.Order2.OrderForm(), Sub(form)
                EnterCustomers(form, client, deliver)
                Dim charge = Find(Of ChargeControl)(form, "charge")
                Find(Of ColorBoxComboBox)(charge, "cboPattern").SelectedValue = _pattern
                Find(Of ExGcNumber)(charge, "numBase").Value = 25D
                ' A base of 25 with this pattern's unit of 10 starts three units, 3 × 1,000 =
                ' 3,000, and the total the control shows for it is 3,300.
                Assert.Equal(3300D, Find(Of ExGcNumber)(charge, "numPriceTotal").Value.GetValueOrDefault())

                Dim captions = Press(form, 11, DialogResult.Yes)

                Assert.Contains("登録確認", captions)
                Dim orderId = OrderOf(client)
                ' These checks pin where registration writes: status 10 and the pattern on the
                ' slip row, and 3,300 in the charge row of kind 49. The client's name goes in the
                ' customer row with order_no 0, and the delivery's in the one with order_no 19.
                Assert.Equal(10, CInt(Scalar("select denpyou_status from d_denpyou where id = @p0", orderId)))
                Assert.Equal(_pattern, CInt(Scalar("select pattern_id from d_denpyou where id = @p0", orderId)))
                Assert.Equal(3300D, CDec(Scalar("select price from d_denpyou_ryoukin where denpyou_id = @p0 and ryoukin_kubun_id = 49", orderId)))
                Assert.Equal(deliver, CStr(Scalar("select kokyaku_mei from d_denpyou_kokyaku where denpyou_id = @p0 and order_no = 19", orderId)))
                Assert.Equal(client, CStr(Scalar("select kokyaku_mei from d_denpyou_kokyaku where denpyou_id = @p0 and order_no = 0", orderId)))
                ' Registration also changes the F1 button's caption, which is pinned here.
                Assert.Equal("受付可(F1)", Find(Of FunctionButton)(form, "btn01").Text)
            End Sub)
        End Sub

        <Fact>
        Public Sub TheSecondSlipRegistersAnOrderTheSameWay()
            Dim client = Unique("依頼")
            OpenSlip(New Belmeren.Mivetia.Order2.OrderForm2(), Sub(form)
                EnterCustomers(form, client, Unique("荷届"))
                PriceAndRegister(form)
            End Sub)

            ' This check runs after OpenSlip has returned and reads only what registration wrote
            ' to the database.
            Dim orderId = OrderOf(client)
            Assert.Equal(3300D, CDec(Scalar("select price from d_denpyou_ryoukin where denpyou_id = @p0 and ryoukin_kubun_id = 49", orderId)))
        End Sub

        <Fact>
        Public Sub AnOrderWithACustomerNotFixedIsNotRegistered()
            Dim client = Unique("依頼")
            OpenSlip(New Belmeren.Mivetia.Order2.OrderForm(), Sub(form)
                Press(form, 1)
                Fill(form, "cstClient", client, "0312345678", "架空町1-1")

                ' With the client not fixed, the only dialog is 伝票登録 and no confirmation is asked.
                ' The check below finds no customer row saved under the typed name.
                Dim captions = Press(form, 11, DialogResult.Yes)

                Assert.Equal({"伝票登録"}, captions)
                Assert.Equal(0, CInt(Scalar("select count(*) from m_kokyaku where kokyaku_mei = @p0", client)))
            End Sub)
        End Sub

        <Fact>
        Public Sub AClientTypedAgainIsRefusedAndItsBoxShowsTheError()
            Dim client = Unique("依頼")
            OpenSlip(New Belmeren.Mivetia.Order2.OrderForm(), Sub(form)
                EnterCustomers(form, client, Unique("荷届"))
                PriceAndRegister(form)
            End Sub)
            Dim first = OrderOf(client)

            ' A second slip for the same name, priced with the pattern alone.
            OpenSlip(New Belmeren.Mivetia.Order2.OrderForm(), Sub(form)
                EnterCustomers(form, client, Unique("荷届"))
                Find(Of ColorBoxComboBox)(Find(Of ChargeControl)(form, "charge"), "cboPattern").SelectedValue = _pattern

                Dim captions = Press(form, 11, DialogResult.Yes)

                ' Only the confirmation appears and the client panel turns to its error state. The
                ' check after the slip shows OrderOf still returning the first order, so nothing
                ' new was registered.
                Assert.Equal({"登録確認"}, captions)
                Assert.Equal(Belmeren.dss.Forms2.EditState.Error, Find(Of CustomerControl)(form, "cstClient").EditState)
            End Sub)
            Assert.Equal(first, OrderOf(client))
        End Sub

        <Fact>
        Public Sub AClientsPastOrderIsCopiedFromTheHistory()
            Dim client = Unique("依頼")
            Dim deliver = Unique("荷届")
            OpenSlip(New Belmeren.Mivetia.Order2.OrderForm(), Sub(form)
                EnterCustomers(form, client, deliver)
                PriceAndRegister(form)
            End Sub)
            Dim first = OrderOf(client)
            Dim clientId = CInt(Scalar("select client_id from d_denpyou where id = @p0", first))

            ' The client typed again is taken as the registered one from the duplicates the slip finds.
            Dim validate = CStr(Scalar("select coalesce(max(value), '') from m_system where search_key = 'IsValidateDuplicateCustomer'"))
            ' With this setting on, fixing a client that matches registered customers opens
            ' CustomerDuplicateForm, which the handler below answers.
            SetSystem("IsValidateDuplicateCustomer", "True")
            Choices(GetType(CustomerDuplicateForm)) =
                Sub(dialog)
                    Dim grid = Find(Of DataGridView)(dialog, "gridCustomer")
                    ' Picks the row of the first order's client; Single throws if that client is
                    ' not listed exactly once.
                    grid.CurrentCell = grid.Rows.Cast(Of DataGridViewRow)().Single(Function(r) CInt(r.Cells("customer_id").Value) = clientId).Cells("customer_name")
                    Find(Of Button)(dialog, "btnFixed").PerformClick()
                End Sub
            ' The Finally removes the handler and writes the saved setting back even when an
            ' assertion fails, since the setting is a database row and persists past this test.
            Try
                OpenSlip(New Belmeren.Mivetia.Order2.OrderForm(), Sub(form)
                    Press(form, 1)
                    Fill(form, "cstClient", client, Telephone(client), "架空町1-1")
                    Click(form, "cstClient", "btnFix")
                    Dim grid = Find(Of DataGridView)(History(form), "grdHistory")
                    ' The history holds only the first order.
                    Assert.Equal(1, grid.Rows.Count)

                    Answering(Sub() Find(Of Button)(History(form), "btnEnter").PerformClick(), DialogResult.Yes)

                    ' Entering the history row copies its delivery and its pattern into the new
                    ' slip.
                    Assert.Equal(deliver, Find(Of ExGcTextBox)(Find(Of CustomerControl)(form, "cstDeliver"), "txtCustomerName").Text)
                    Assert.Equal(_pattern, Find(Of ChargeControl)(form, "charge").PatternId)
                    Press(form, 11, DialogResult.Yes)
                End Sub)
            Finally
                Choices.Remove(GetType(CustomerDuplicateForm))
                SetSystem("IsValidateDuplicateCustomer", validate)
            End Try
            Dim second = OrderOf(client)
            Assert.NotEqual(first, second)
            ' The copy registers a new order that reuses the first order's client and delivery
            ' customer ids instead of saving new ones.
            Assert.Equal(clientId, CInt(Scalar("select client_id from d_denpyou where id = @p0", second)))
            Assert.Equal(CInt(Scalar("select kokyaku_id from d_denpyou_kokyaku where denpyou_id = @p0 and order_no = 19", first)),
                         CInt(Scalar("select kokyaku_id from d_denpyou_kokyaku where denpyou_id = @p0 and order_no = 19", second)))
        End Sub

        Private Shared Sub SetSystem(ByVal key As String, ByVal value As String)
            ' An upsert: the row is inserted when the key is missing and its value is overwritten
            ' otherwise, which needs search_key to be a unique key of m_system.
            Execute("insert into m_system (search_key, value) values (@p0, @p1) on duplicate key update value = @p1", key, value)
            ' Reset runs after the write, on a connection of its own, so it sees the value just
            ' stored.
            Using db = Belmeren.Database.MySqlFacade.Create(Belmeren.Database.ConnectionInfo.ConnectionString)
                Belmeren.dss.Forms2.SystemInfo.Reset(db)
            End Using
        End Sub

        <Fact>
        Public Sub ARegisteredOrderIsDeletedButNotOnceItIsArranged()
            Dim client = Unique("依頼")
            OpenSlip(New Belmeren.Mivetia.Order2.OrderForm(), Sub(form)
                EnterCustomers(form, client, Unique("荷届"))
                PriceAndRegister(form)
            End Sub)
            Dim orderId = OrderOf(client)

            ' The status is set directly and the slip is reopened from the database, so the form
            ' sees each status fresh; at 20 the F9 button is disabled.
            Execute("update d_denpyou set denpyou_status = 20 where id = @p0", orderId)
            OpenSlip(Slip(Of Belmeren.Mivetia.Order2.OrderForm)(orderId), Sub(form)
                Assert.False(Find(Of FunctionButton)(form, "btn09").Enabled)
            End Sub)

            Execute("update d_denpyou set denpyou_status = 10 where id = @p0", orderId)
            OpenSlip(Slip(Of Belmeren.Mivetia.Order2.OrderForm)(orderId), Sub(form)
                ' Back at status 10, F9 asks for confirmation and, answered Yes, sets sakujo_flg.
                Dim captions = Press(form, 9, DialogResult.Yes)

                Assert.Contains("削除確認", captions)
                Assert.Equal(1, CInt(Scalar("select sakujo_flg from d_denpyou where id = @p0", orderId)))
            End Sub)
        End Sub

        <Fact>
        Public Sub TheSecondSlipShowsAFinishedOrderAndWillNotFixItWithoutTheDeliveryFinishDate()
            Dim client = Unique("依頼")
            OpenSlip(New Belmeren.Mivetia.Order2.OrderForm2(), Sub(form)
                EnterCustomers(form, client, Unique("荷届"))
                PriceAndRegister(form)
            End Sub)
            Dim orderId = OrderOf(client)

            ' Status 50 is written directly. The slip opened on it still shows the client, but F11
            ' stops at 完了日時の検証 and the status stays 50.
            Execute("update d_denpyou set denpyou_status = 50 where id = @p0", orderId)
            OpenSlip(Slip(Of Belmeren.Mivetia.Order2.OrderForm2)(orderId), Sub(form)
                Assert.Equal(client, Find(Of ExGcTextBox)(Find(Of CustomerControl)(form, "cstClient"), "txtCustomerName").Text)

                Dim captions = Press(form, 11, DialogResult.Yes)

                Assert.Equal({"完了日時の検証"}, captions)
                Assert.Equal(50, CInt(Scalar("select denpyou_status from d_denpyou where id = @p0", orderId)))
            End Sub)
        End Sub

        <Fact>
        Public Sub SilencingTheCloseQuestionStillAsksBeforeClearingTheSlip()
            ' As by a user who ticked "don't show again" when closing the slip.
            Using New AnsweredDialogs("Belmeren.dss.Business.OrderForm.OnClosing")
                ' Both slip kinds run the same steps, each with its own client name.
                For Each slip As Belmeren.Mivetia.Order2.BaseOrderForm2 In {New Belmeren.Mivetia.Order2.OrderForm(), New Belmeren.Mivetia.Order2.OrderForm2()}
                    Dim client = Unique("依頼")
                    OpenSlip(slip, Sub(form)
                        Press(form, 1)
                        Fill(form, "cstClient", client, "0312345678", "架空町1-1")

                        ' F1 again on a slip being entered still asks 伝票 once despite the silenced
                        ' close question, and No keeps the typed name.
                        Dim captions = Press(form, 1, DialogResult.No)

                        Assert.Equal({"伝票"}, captions)
                        Assert.Equal(client, Find(Of ExGcTextBox)(Find(Of CustomerControl)(form, "cstClient"), "txtCustomerName").Text)
                    End Sub)
                Next
            End Using
        End Sub

        <Fact>
        Public Sub DecliningToClearKeepsTheSlipBeingEntered()
            For Each slip As Belmeren.Mivetia.Order2.BaseOrderForm2 In {New Belmeren.Mivetia.Order2.OrderForm(), New Belmeren.Mivetia.Order2.OrderForm2()}
                OpenSlip(slip, Sub(form)
                    Press(form, 1)

                    ' The first F1 starts the slip; the second asks to clear it, and No must leave
                    ' its status at Accepted.
                    Press(form, 1, DialogResult.No)

                    Assert.Equal(Belmeren.Mivetia.Common.SlipStatus.Accepted, form.Status)
                End Sub)
            Next
        End Sub

        <Fact>
        Public Sub AnInterruptOrderIsFinishedOnItsRegistrationDate()
            Dim client = Unique("依頼")
            ' True makes this the interrupt slip of the class summary.
            OpenSlip(New Belmeren.Mivetia.Order2.OrderForm(True), Sub(form)
                EnterCustomers(form, client, Unique("荷届"))
                PriceAndRegister(form)
            End Sub)
            Dim orderId = OrderOf(client)

            ' Only the date parts are compared, so the times of registration and finishing may
            ' differ within the day.
            Assert.Equal(CDate(Scalar("select date(touroku_date) from d_denpyou where id = @p0", orderId)), CDate(Scalar("select date(account_date) from d_denpyou where id = @p0", orderId)))
            Assert.Equal(CDate(Scalar("select date(touroku_date) from d_denpyou where id = @p0", orderId)), CDate(Scalar("select date(kanryou_date) from d_denpyou_kokyaku where denpyou_id = @p0 and order_no = 19", orderId)))
        End Sub

    End Class

End Namespace

Imports System.Windows.Forms
Imports Belmeren.Database
Imports Belmeren.dss.Business
Imports Belmeren.Mivetia.Common
Imports Xunit
Namespace Forms

    ''' <summary>
    ''' The drivers of an order (OrderDriverForm, opened from DriverControl's detail button): one DriverControl
    ''' for each pay order, written back into the order's drivers.
    ''' </summary>
    <Collection("Database")>
    Public Class OrderDriverFormTests

        ''' <summary>
        ''' Set once in the constructor; since each test gets a new instance, each test has its own
        ''' order and drivers.
        ''' </summary>
        Private ReadOnly _orderId As Integer
        Private ReadOnly _first As Integer
        Private ReadOnly _second As Integer

        ''' <summary>An arranged order whose first driver is set, and a second driver who is free.</summary>
        Public Sub New()
            Prepare()
            Dim code = Unique("D")
            ' The two codes end in 1 and 2, so the two drivers stay distinct within a run.
            _first = NewDriver("集配" & code & "1", code:=code & "1")
            _second = NewDriver("集配" & code & "2", code:=code & "2")
            Execute("insert into d_denpyou (denpyou_code, denpyou_status, denpyou_shubetsu_id, sakujo_flg, touroku_date, account_date) values (@p0, 20, 100, 0, now(), now())", code)
            ' The order's id is read back by its unique code, which also serves as denpyou_code.
            _orderId = CInt(Scalar("select id from d_denpyou where denpyou_code = @p0", code))
            ' The first driver takes pay order 1 with sales 10000 and agreed 8000, which is the
            ' rate of 80 applied to the sales; the agreed 8000 is checked again after the form
            ' closes.
            Execute("insert into d_denpyou_rider (denpyou_id, rider_id, rider_order_no, sales, agreed_value, rate, denpyou_status_begin_date, delivery_status_begin_date) values (@p0, @p1, 1, 10000, 8000, 80, now(), now())", _orderId, _first)
        End Sub

        Private Function ArrangedOrder() As Belmeren.dss.Business.Order
            ' Every call reads the drivers anew from the database, so changes a test makes to its
            ' Order stay within that test.
            Return New Belmeren.dss.Business.Order With {.OrderId = _orderId, .Status = SlipStatus.Arranged, .Drivers = OrderDrivers.Create(_orderId)}
        End Function

        <Fact>
        Public Sub ADriverChosenInTheEmptyPlaceIsAddedAfterTheOrdersDriverAndSaved()
            Dim order = ArrangedOrder()
            Open(New OrderDriverForm With {.Order = order}, Sub(form)
                ' Two places: the order's driver and one empty place after it.
                Assert.Equal(2, form.DriverControls.Count)
                ' SelectedValue picks the second driver by id in the empty place.
                Find(Of BizComboBox)(form.DriverControls(1), "cboDriver").SelectedValue = _second

                Find(Of Button)(form, "btnFix").PerformClick()

                Assert.Equal(DialogResult.OK, form.DialogResult)
            End Sub)
            ' After the form closes, the first driver keeps place 1 and its agreed 8000, and the
            ' second takes place 2.
            Assert.Equal(_first, order.Drivers.GetDriver(1).DriverId)
            Assert.Equal(8000D, order.Drivers.GetDriver(1).Agreed.Value)
            Assert.Equal(_second, order.Drivers.GetDriver(2).DriverId)

            ' Delete then Update writes the drivers back, after which the database lists them in
            ' pay order as first, second.
            Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
                order.Drivers.Delete(db)
                order.Drivers.Update(db)
            End Using
            Assert.Equal({_first, _second}, OrderDrivers.GetCollection(_orderId).OrderBy(Function(d) d.OrderNo).Select(Function(d) d.DriverId).ToArray())
        End Sub

        <Fact>
        Public Sub APlaceWhoseDriverIsClearedIsDropped()
            Dim order = ArrangedOrder()
            Open(New OrderDriverForm With {.Order = order}, Sub(form)
                ' Index 0 is the empty choice, which clears the only driver.
                Find(Of BizComboBox)(form.DriverControls(0), "cboDriver").SelectedIndex = 0

                Find(Of Button)(form, "btnFix").PerformClick()
            End Sub)

            ' The cleared place is dropped, leaving the order with no driver.
            Assert.Equal(0, order.Drivers.Count)
        End Sub

        <Fact>
        Public Sub APlaceWhoseDriverIsClearedLocksAndEmptiesItsAmounts()
            Open(New OrderDriverForm With {.Order = ArrangedOrder()}, Sub(form)
                Dim place = form.DriverControls(0)
                ' Before clearing, the sales amount can be edited.
                Assert.False(Find(Of Belmeren.Tools.Controls2.ExGcNumber)(place, "numSales").ReadOnly)

                Find(Of BizComboBox)(place, "cboDriver").SelectedIndex = 0

                Assert.True(Find(Of Belmeren.Tools.Controls2.ExGcNumber)(place, "numSales").ReadOnly)
                ' GetValueOrDefault turns an empty rate into 0, so both an empty and a zero rate
                ' pass.
                Assert.Equal(0D, Find(Of Belmeren.Tools.Controls2.ExGcNumber)(place, "numRate").Value.GetValueOrDefault())
            End Sub)
        End Sub

    End Class

End Namespace

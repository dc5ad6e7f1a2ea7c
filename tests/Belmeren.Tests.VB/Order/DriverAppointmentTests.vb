Imports Belmeren.Mivetia.Order
Imports Belmeren.Tests.VB.Forms
Imports Belmeren.Tests.VB.Forms.FormTesting
Imports Xunit

Namespace Order

    ''' <summary>
    ''' The drivers' appointment calendar (DriverAppointmentWindow) as its window drives DriverAppointmentViewModel:
    ''' a calendar per driver, the day's orders as appointments from loading to delivery, and the choice of one
    ''' driver or of the drivers with appointments.
    ''' </summary>
    <Collection("Database")>
    Public Class DriverAppointmentTests

        Public Sub New()
            ' FormTesting.Prepare runs before every test, because xUnit builds a new instance of
            ' the class for each test, and the Database collection keeps these tests from running
            ' in parallel with the others in that collection.
            FormTesting.Prepare()
        End Sub

        ''' <summary>
        ''' Two new drivers, and one order whose two customer rows are timed 09:00 and 13:30 on 3
        ''' June 2024, linked to only one of them, so on that day exactly one driver has an
        ''' appointment.
        ''' </summary>
        <Fact>
        Public Sub TheDaysOrdersAreTheirDriversAppointmentsAndTheViewNarrowsToThem()
            ' Codes come from Unique, so lookups by code, such as Assert.Single on the order code,
            ' are meant to match only this test's rows in the shared database.
            Dim busyCode = Unique("A")
            Dim freeCode = Unique("A")
            NewDriver("予定ドライバー", code:=busyCode, kana:="ヨテイ")
            NewDriver("空きドライバー", code:=freeCode, kana:="アキ")
            Dim customerCode = Unique("AC")
            Dim customerId = NewCustomer(customerCode, "予定テスト倉庫", "ヨテイ", "江東区有明1-1")
            Dim orderCode = Unique("AP")
            Execute("insert into d_denpyou (denpyou_code, denpyou_status, denpyou_shubetsu_id, denpyou_bikou, sakujo_flg, touroku_date, update_date) values (@p0, 20, 100, '精密機器', 0, now(), now())", orderCode)
            Dim orderId = CInt(Scalar("select id from d_denpyou where denpyou_code = @p0", orderCode))
            ' The order_no 0 row holds 09:00 and the order_no 19 row holds 13:30; the
            ' appointment's asserted end of 13:30 is the order_no 19 row's yotei_date.
            Execute("insert into d_denpyou_kokyaku (denpyou_id, kokyaku_id, order_no, yotei_date) values (@p0, @p1, 0, '2024-06-03 09:00:00')", orderId, customerId)
            Execute("insert into d_denpyou_kokyaku (denpyou_id, kokyaku_id, order_no, yotei_date) values (@p0, @p1, 19, '2024-06-03 13:30:00')", orderId, customerId)
            ' The rider row is linked through a subquery on m_rider by code, and only busyCode is
            ' linked, so freeCode keeps an empty calendar.
            Execute("insert into d_denpyou_rider (denpyou_id, rider_id, rider_order_no) values (@p0, (select id from m_rider where rider_code = @p1), 1)", orderId, busyCode)

            Dim viewModel As New DriverAppointmentViewModel With {.OperatorInfo = SignedIn}
            Assert.Contains(viewModel.Resources, Function(r) r.Id = busyCode)
            ' Each calendar id takes the form code[code-J]; for a driver code X the entry is
            ' X[X-J].
            Assert.Contains(busyCode & "[" & busyCode & "-J]", viewModel.InitialCalendarIds2)
            ' The day is the command's parameter, and the appointments checked below are those
            ' loaded for 3 June by this call.
            viewModel.UpdateCommand.Execute(New Date(2024, 6, 3))
            ' Assert.Single with the order code shows that the two customer rows make one
            ' appointment, not two.
            Dim appointment = Assert.Single(viewModel.Appointments, Function(a) a.Id = orderCode)
            Assert.Equal(busyCode, appointment.OwningResourceId)
            Assert.Equal("予定テスト倉庫", appointment.Subject)
            Assert.Equal(New Date(2024, 6, 3, 13, 30, 0), appointment.End.ToLocalTime())

            ' Narrowing to drivers with appointments shows busyCode, whose order falls on the
            ' loaded day, and hides freeCode.
            viewModel.IsVisibleHasAppointment = True
            Assert.True(viewModel.Resources.Single(Function(r) r.Id = busyCode).IsVisible)
            Assert.False(viewModel.Resources.Single(Function(r) r.Id = freeCode).IsVisible)
            ' Picking one driver turns the narrowing off and shows that driver alone, even though
            ' it has no appointment.
            viewModel.Driver = viewModel.Drivers.First(Function(d) d.DriverCode = freeCode)
            Assert.False(viewModel.IsVisibleHasAppointment)
            ' The array is compared element by element with the visible ids, so exactly one
            ' resource is visible.
            Assert.Equal({freeCode}, viewModel.Resources.Where(Function(r) r.IsVisible).Select(Function(r) CStr(r.Id)))
        End Sub

        ''' <summary>With the view narrowed to the drivers with appointments, another day shows that day's drivers.</summary>
        <Fact>
        Public Sub TheDriversWithAppointmentsFollowTheDayReloaded()
            ' Each driver gets an order on a different day, 10 and 11 June 2024, with the same
            ' 09:00 and 13:30 rows as above.
            Dim mondayCode = Unique("A")
            Dim tuesdayCode = Unique("A")
            NewDriver("月曜ドライバー", code:=mondayCode, kana:="ゲツヨウ")
            NewDriver("火曜ドライバー", code:=tuesdayCode, kana:="カヨウ")
            Dim customerId = NewCustomer(Unique("AC"), "予定テスト倉庫", "ヨテイ", "江東区有明1-1")
            ' Each tuple pairs a driver code with a date string, and the times are appended to
            ' that string for the two customer rows.
            For Each planned In {(mondayCode, "2024-06-10"), (tuesdayCode, "2024-06-11")}
                Dim orderCode = Unique("AP")
                Execute("insert into d_denpyou (denpyou_code, denpyou_status, denpyou_shubetsu_id, sakujo_flg, touroku_date, update_date) values (@p0, 20, 100, 0, now(), now())", orderCode)
                Dim orderId = CInt(Scalar("select id from d_denpyou where denpyou_code = @p0", orderCode))
                Execute("insert into d_denpyou_kokyaku (denpyou_id, kokyaku_id, order_no, yotei_date) values (@p0, @p1, 0, @p2)", orderId, customerId, planned.Item2 & " 09:00:00")
                Execute("insert into d_denpyou_kokyaku (denpyou_id, kokyaku_id, order_no, yotei_date) values (@p0, @p1, 19, @p2)", orderId, customerId, planned.Item2 & " 13:30:00")
                Execute("insert into d_denpyou_rider (denpyou_id, rider_id, rider_order_no) values (@p0, (select id from m_rider where rider_code = @p1), 1)", orderId, planned.Item1)
            Next

            Dim viewModel As New DriverAppointmentViewModel With {.OperatorInfo = SignedIn}
            viewModel.UpdateCommand.Execute(New Date(2024, 6, 10))
            ' Narrowing is switched on while Monday is loaded, so at that point only mondayCode
            ' has an appointment.
            viewModel.IsVisibleHasAppointment = True
            ' Reloading Tuesday has to recompute the visible set; if Monday's set were kept,
            ' mondayCode would stay visible and tuesdayCode hidden.
            viewModel.UpdateCommand.Execute(New Date(2024, 6, 11))
            Assert.True(viewModel.Resources.Single(Function(r) r.Id = tuesdayCode).IsVisible)
            Assert.False(viewModel.Resources.Single(Function(r) r.Id = mondayCode).IsVisible)
        End Sub

    End Class

End Namespace

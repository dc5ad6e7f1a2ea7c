Imports Belmeren.Mivetia.Order
Imports Belmeren.Tests.VB.Forms
Imports Belmeren.Tests.VB.Forms.FormTesting
Imports Xunit

Namespace Order

    ''' <summary>
    ''' The drivers' dispatch list (DriverWindow, menus 2011/12011) as the window drives DriverWindowViewModel: the
    ''' drivers of the chosen group, those with open charter orders only when charter is ticked, and a driver's
    ''' standby place and memo saved from the list.
    ''' </summary>
    <Collection("Database")>
    Public Class DriverWindowTests

        Public Sub New()
            FormTesting.Prepare()
        End Sub

        ''' <summary>
        ''' Shadows WindowTestData.NewDriver and adds the driver's d_rider row, which the
        ''' standby-place save later reads back as place and memo.
        ''' </summary>
        Private Shared Function NewDriver(groupId As Integer, name As String) As Integer
            Dim id = WindowTestData.NewDriver(name, code:=Unique("W"), kana:="ハイシャ", groupId:=groupId)
            Execute("insert into d_rider (rider_id) values (@p0)", id)
            Return id
        End Function

        <Fact>
        Public Sub TheGroupsDriversAreListedByOrderTypeAndTheirStandbyPlaceIsSaved()
            Dim group = Unique("配車班")
            ' The group name is unique, so the id lookup by that name finds this group alone.
            Execute("insert into m_driver_group (group_mei, order_no, sakujo_flg) values (@p0, 99, 0)", group)
            Dim groupId = CInt(Scalar("select id from m_driver_group where group_mei = @p0", group))
            Dim free = NewDriver(groupId, "空きドライバー")
            Dim busy = NewDriver(groupId, "チャータードライバー")
            Dim code = Unique("CH")
            ' An open charter order, with status 20 and the Charter slip type, is linked to busy
            ' alone.
            Execute("insert into d_denpyou (denpyou_code, denpyou_status, denpyou_shubetsu_id, sakujo_flg, touroku_date, update_date) values (@p0, 20, @p1, 0, now(), now())", code, CInt(Belmeren.dss.Business.SlipTypes.Charter))
            Execute("insert into d_denpyou_rider (denpyou_id, rider_id, rider_order_no) values ((select id from d_denpyou where denpyou_code = @p0), @p1, 1)", code, busy)

            Dim viewModel As New DriverWindowViewModel With {.OperatorInfo = SignedIn}
            viewModel.DriverGroup = viewModel.DriverGroups.First(Function(g) g.GroupId = groupId)
            ' A lambda, so every call reads DriverList again and shows the effect of the latest
            ' filter change.
            Dim listed = Function() viewModel.DriverList.Cast(Of System.Data.DataRowView)().Select(Function(r) CInt(r("rider_id"))).ToList()
            ' By default only free is listed; busy, which has an open charter order, is left out.
            Assert.Equal({free}, listed())
            viewModel.IsCharter = True
            ' Both lists are sorted before comparing, because the test does not rely on the list's
            ' own order.
            Assert.Equal({free, busy}.OrderBy(Function(i) i), listed().OrderBy(Function(i) i))
            ' With spot unticked and charter still ticked, only the charter driver remains.
            viewModel.IsSpot = False
            Assert.Equal({busy}, listed())

            ' Single holds because busy is the only row left.
            viewModel.DataItem = viewModel.DriverList.Cast(Of System.Data.DataRowView)().Single()
            viewModel.DataItem("standby_locate") = "東京駅八重洲口"
            viewModel.DataItem("memo") = "午後から"
            viewModel.UpdateCommand.Execute()
            ' place and memo are joined with a slash, so the expected text shows that
            ' standby_locate went to place and memo to memo.
            Assert.Equal("東京駅八重洲口/午後から", CStr(Scalar("select concat(place, '/', memo) from d_rider where rider_id = @p0", busy)))
        End Sub

        ''' <summary>Signing in again leaves one reload timer running, and closing the window stops it.</summary>
        <Fact>
        Public Sub OneReloadTimerRunsAndClosingStopsIt()
            ' Reads the private _dispatcherTimer field through reflection on every call, because
            ' signing in again can put a different timer in that field.
            Dim timer = Function(vm As DriverWindowViewModel) DirectCast(GetType(DriverWindowViewModel).GetField("_dispatcherTimer", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(vm), System.Windows.Threading.DispatcherTimer)
            Dim viewModel As New DriverWindowViewModel With {.OperatorInfo = SignedIn}
            Dim first = timer(viewModel)
            ' After signing in again the first timer is stopped while the field's timer runs, so
            ' the field now holds a different, running timer.
            viewModel.OperatorInfo = SignedIn
            Assert.False(first.IsEnabled)
            Assert.True(timer(viewModel).IsEnabled)
            ' Dispose stops whichever timer the field holds at that moment.
            viewModel.Dispose()
            Assert.False(timer(viewModel).IsEnabled)
        End Sub

    End Class

End Namespace

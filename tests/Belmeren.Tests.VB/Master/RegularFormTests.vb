Imports System.Reflection
Imports System.Windows.Forms
Imports Belmeren.dss.Business
Imports Belmeren.dss.Map
Imports Belmeren.Mivetia.Master
Imports Belmeren.Tests.VB.Forms
Imports Belmeren.Tools.Controls2
Imports Xunit
Namespace Master

    ''' <summary>
    ''' The regular order form (opened from the regular list, menu 5070/19080): a stored regular is shown
    ''' and its changes are saved by 更新 (F11); its checks refuse a billing customer that is not monthly.
    ''' </summary>
    <Collection("Database")>
    Public Class RegularFormTests
        Implements IDisposable

        ''' <summary>The fare pattern of the regulars here (the form chooses it in its pattern list).</summary>
        Private ReadOnly _patternId As Integer

        ''' <summary>
        ''' The regular as Regulars lists it after the setup below, so it already carries the test
        ''' pattern and the monthly payment.
        ''' </summary>
        Private ReadOnly _regular As Regular

        ''' <summary>
        ''' A regular in its period, billed monthly, as the regular list gives it to the form. (FormTesting's
        ''' Prepare is named in full: the reports' Prepare of the root namespace would hide it here.)
        ''' </summary>
        Public Sub New()
            FormTesting.Prepare()
            _patternId = NewPattern("定期テスト便")
            ' The period runs from yesterday to thirty days ahead, so the regular is in its period
            ' today.
            Dim registered = RegularTests.RegisterRegular(Date.Today.AddDays(-1), Date.Today.AddDays(30))
            Execute("update b_teikibin set pattern_id = @p0 where id = @p1", _patternId, registered.RegularId)
            ' Monthly billing for the account customer lets the form's checks pass; the refusal
            ' test switches it to cash.
            Execute("update m_kokyaku set shiharai_houhou_id = @p0, shime_bi = 20, shiharai_bi = 30, shiharai_site = 1, furikomi_id = 0, shuuryou_houkoku_umu_flg = 0 where id = @p1", CInt(PaymentWay.MonthlyCharge), registered.AccountId)
            ' Single fails the setup unless the list holds this regular exactly once.
            _regular = Regulars.Create(False).Single(Function(r) r.RegularId = registered.RegularId)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            ' xUnit builds a new instance for each test, so this runs after every test and removes
            ' that test's own pattern.
            Execute("delete from m_ryoukin_kihon where pattern_id = @p0", _patternId)
        End Sub

        <Fact>
        Public Sub AStoredRegularIsShownAndItsChangesAreSaved()
            ' Open hands the form to the callback; the assertions after Open read what the save
            ' wrote to the database.
            Open(New RegularForm(_regular), Sub(form)
                Dim title = Find(Of ExGcTextBox)(form, "txtTitle")
                Assert.Equal(_regular.Title, title.Text)
                ' The 更 新 caption shows that the form took the regular as a stored one rather than
                ' a new one.
                Assert.Equal("更 新(F11)", Find(Of Button)(form, "btnRegist").Text)
                Assert.Equal(5000D, Find(Of ExGcNumber)(form, "numSingly").Value.Value)

                title.Text = "変更後の定期便"
                Find(Of ExGcNumber)(form, "numSingly").Value = 6000D
                ' Answering gives the boxes these results in turn, Yes to the confirmation and OK
                ' to the notice, and returns their captions in order.
                Dim captions = Answering(Sub() Find(Of Button)(form, "btnRegist").PerformClick(), DialogResult.Yes, DialogResult.OK)

                Assert.Equal({"登録確認", "定期便更新"}, captions)
            End Sub)
            Assert.Equal("変更後の定期便", Scalar("select title from b_teikibin where id = @p0", _regular.RegularId))
            ' The numSingly box is stored in the price column, so 6000 there shows that the typed
            ' value was saved.
            Assert.Equal(6000D, CDec(Scalar("select price from b_teikibin where id = @p0", _regular.RegularId)))
        End Sub

        <Fact>
        Public Sub ABillingCustomerThatIsNotMonthlyIsRefused()
            ' The customer is switched to cash in the database after _regular was read, and the
            ' save is still refused.
            Execute("update m_kokyaku set shiharai_houhou_id = @p0 where id = @p1", CInt(PaymentWay.Cash), _regular.AccountId)
            Dim storedTitle = _regular.Title
            Open(New RegularForm(_regular), Sub(form)
                Find(Of ExGcTextBox)(form, "txtTitle").Text = "変更しない"

                ' A single box answered with OK means that the error stops the save before any
                ' confirmation is asked.
                Dim captions = Answering(Sub() Find(Of Button)(form, "btnRegist").PerformClick(), DialogResult.OK)

                Assert.Equal({"登録エラー"}, captions)
            End Sub)
            Assert.Equal(storedTitle, Scalar("select title from b_teikibin where id = @p0", _regular.RegularId))
        End Sub

        <Fact>
        Public Sub ANewRegularIsSavedWithTheClientTypedFirst()
            ' The new regular reuses the existing client's code, so its client rows can be checked
            ' against _regular.ClientId.
            Dim clientCode = CStr(Scalar("select kokyaku_code from m_kokyaku where id = @p0", _regular.ClientId))
            Dim deliverCode = Unique("D")
            NewCustomer(deliverCode, "定期新規荷届", "テイキ", "架空町2-2")
            Dim title = Unique("新規定期便")
            Open(New RegularForm(New Regular()), Sub(form)
                TypeCode(Find(Of CustomerControl)(form, "cstClient"), clientCode)
                Assert.Equal("確 定", Find(Of Button)(Find(Of CustomerControl)(form, "cstClient"), "btnCustomerFix").Text)
                ' Fixing a panel turns its button caption from 確 定 to 変 更, which the assertions
                ' around this call check.
                Fix(form, "cstClient")
                Assert.Equal("変 更", Find(Of Button)(Find(Of CustomerControl)(form, "cstClient"), "btnCustomerFix").Text)
                Fix(form, "cstReceipt")
                TypeCode(Find(Of CustomerControl)(form, "cstDeliver"), deliverCode)
                Fix(form, "cstDeliver")
                ' The account code is typed, but its panel is not fixed before the save.
                TypeCode(Find(Of CustomerControl)(form, "cstAccount"), clientCode)
                Find(Of ExGcNumber)(Find(Of ScheduleControl)(form, "schReceipt"), "numHour").Value = 9D
                Find(Of ExGcNumber)(Find(Of ScheduleControl)(form, "schDeliver"), "numHour").Value = 17D
                Find(Of ExGcTextBox)(form, "txtTitle").Text = title

                ' Three boxes open, so three answers are given: Yes, Yes, then OK for the closing
                ' notice.
                Dim captions = Answering(Sub() Find(Of Button)(form, "btnRegist").PerformClick(), DialogResult.Yes, DialogResult.Yes, DialogResult.OK)

                Assert.Equal({"定期便登録", "登録確認", "定期便登録"}, captions)
            End Sub)
            ' The title is unique for each run, so this finds the one row that the save created.
            Dim regularId = Scalar("select id from b_teikibin where title = @p0", title)
            ' Order numbers -1 and 0 must both hold the typed client.
            Assert.Equal(_regular.ClientId, CInt(Scalar("select kokyaku_id from b_teikibin_kokyaku where teikibin_id = @p0 and order_no = -1", regularId)))
            Assert.Equal(_regular.ClientId, CInt(Scalar("select kokyaku_id from b_teikibin_kokyaku where teikibin_id = @p0 and order_no = 0", regularId)))
        End Sub

        <Fact>
        Public Sub TheRoutesDistanceIsShownAndStoredAndTheMapIsFreedAfterItsSearch()
            Open(New RegularForm(_regular), Sub(form)
                ' The map is found as a sibling of the account panel, and it is the only
                ' MapControl in that container.
                Dim map = Find(Of CustomerControl)(form, "cstAccount").Parent.Controls.OfType(Of MapControl)().Single()
                ' 再 locks the map and searches; under Mono the search stops at SetCentering, after it has put the route's
                ' distance in the map's box, so the test does that and raises EndSearch as the line after SetCentering does.
                map.LockSearchEvent = True
                Find(Of ExGcNumber)(map, "numDistance").Value = 136D
                ' VB keeps an event's handlers in a private field named after the event with Event
                ' added, so invoking that delegate raises EndSearch with the map as sender.
                DirectCast(GetType(MapControl).GetField("EndSearchEvent", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(map), [Delegate]).DynamicInvoke(map, EventArgs.Empty)

                ' The test expects the form's EndSearch handler to copy the map's distance into
                ' the pattern group's own distance box.
                Assert.Equal(136D, Find(Of ExGcNumber)(Find(Of GroupBox)(form, "grpPattern"), "numDistance").Value.GetValueOrDefault())
                ' The handler is expected to release the lock that was set before the search.
                Assert.False(map.LockSearchEvent)
                Answering(Sub() Find(Of Button)(form, "btnRegist").PerformClick(), DialogResult.Yes, DialogResult.OK)
            End Sub)
            ' The distance reaches the database only through the save pressed above.
            Assert.Equal(136, CInt(Scalar("select distance from b_teikibin where id = @p0", _regular.RegularId)))
        End Sub

        Private Shared Sub Fix(ByVal form As Control, ByVal panel As String)
            ' The button is pressed through Answering with no results, because fixing a panel is
            ' expected to ask nothing.
            Answering(Sub() Find(Of Button)(Find(Of CustomerControl)(form, panel), "btnCustomerFix").PerformClick())
        End Sub

    End Class

End Namespace

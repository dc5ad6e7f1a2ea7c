Imports System.Windows.Forms
Imports Belmeren.dss.Business
Imports Belmeren.Mivetia.Master
Imports Belmeren.Tests.VB.Forms
Imports Belmeren.Tools.Controls2
Imports Xunit
Namespace Master

    ''' <summary>
    ''' The charter (常駐便) form, opened from the regular list's charter tab (menu 5070/19080): a stored
    ''' charter is shown with its driver and times, and its changes are saved by 更新 (F11).
    ''' </summary>
    <Collection("Database")>
    Public Class CharterFormTests
        Implements IDisposable

        ''' <summary>The fare pattern of the charters here.</summary>
        Private ReadOnly _patternId As Integer

        Private ReadOnly _charter As Regular
        Private ReadOnly _driverId As Integer

        ''' <summary>A monthly-billed charter in its period with a driver, as the charter list gives it to the form.</summary>
        Public Sub New()
            FormTesting.Prepare()
            _patternId = NewPattern("常駐テスト便")
            _driverId = NewDriver("常駐 次郎", code:=Unique("R"), kana:="ジョウチュウ ジロウ")
            Dim registered = RegularTests.RegisterRegular(Date.Today.AddDays(-1), Date.Today.AddDays(30))
            Execute("update m_kokyaku set shiharai_houhou_id = @p0, shime_bi = 20, shiharai_bi = 30, shiharai_site = 1, furikomi_id = 0, shuuryou_houkoku_umu_flg = 0 where id = @p1", CInt(PaymentWay.MonthlyCharge), registered.AccountId)
            Execute("update b_teikibin set teikibin_shubetu_id = 120, pattern_id = @p0, rider_id = @p1, rider_type = 120, rider_price = 3000, start_time = '08:30', end_time = '17:15' where id = @p2", _patternId, _driverId, registered.RegularId)
            _charter = Charters.Create(False).Single(Function(r) r.RegularId = registered.RegularId)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Execute("delete from m_ryoukin_kihon where pattern_id = @p0", _patternId)
        End Sub

        <Fact>
        Public Sub AStoredCharterIsShownAndItsChangesAreSaved()
            Open(New CharterForm(_charter), Sub(form)
                Assert.Equal(_charter.Title, Find(Of ExGcTextBox)(form, "txtTitle").Text)
                Assert.Equal(_driverId, CInt(Find(Of ComboBox)(form, "cboRider").SelectedValue))
                Assert.Equal(8D, Find(Of ExGcNumber)(form, "numBeginHour").Value.Value)
                Assert.Equal(15D, Find(Of ExGcNumber)(form, "numEndMin").Value.Value)

                Find(Of ExGcTextBox)(form, "txtTitle").Text = "変更後の常駐便"
                Find(Of ExGcNumber)(form, "numEndHour").Value = 18D
                ' The customer price check asks first, in a "don't show again" box (the monthly box is empty,
                ' which it counts as no price); its はい button is pressed.
                Dim checkBox = Type.GetType("Belmeren.Tools.Win32.CheckMessageBoxForm, Belmeren.Tools.Win32", True)
                Choices(checkBox) = Sub(dialog) AllControls(dialog).OfType(Of Button)().First(Function(b) b.Text.StartsWith("はい")).PerformClick()
                Dim captions As List(Of String)
                Try
                    captions = Answering(Sub() Find(Of Button)(form, "btnRegist").PerformClick(), DialogResult.None, DialogResult.Yes, DialogResult.OK)
                Finally
                    Choices.Remove(checkBox)
                End Try

                Assert.Equal({"常駐便登録", "登録確認", "常駐便更新"}, captions)
            End Sub)
            Assert.Equal("変更後の常駐便", Scalar("select title from b_teikibin where id = @p0", _charter.RegularId))
            Assert.Equal("18:15", Scalar("select end_time from b_teikibin where id = @p0", _charter.RegularId).ToString())
        End Sub

        <Fact>
        Public Sub SwitchedToMonthlyWithNoMonthlyAmountThePriceCheckAsks()
            Open(New CharterForm(_charter), Sub(form)
                Find(Of RadioButton)(form, "rdoMonthly").Checked = True
                Find(Of ExGcNumber)(form, "numMonthly").Value = 0D

                Dim captions = Answering(Sub() Find(Of Button)(form, "btnRegist").PerformClick(), DialogResult.No)

                Assert.Equal({"常駐便登録"}, captions)
            End Sub)
            Assert.Equal(120L, Convert.ToInt64(Scalar("select teikibin_shubetu_id from b_teikibin where id = @p0", _charter.RegularId)))
        End Sub

        Private Shared Function AllControls(ByVal parent As Control) As IEnumerable(Of Control)
            Return parent.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(AllControls(c)))
        End Function

    End Class

End Namespace

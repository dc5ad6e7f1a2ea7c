Imports System.Reflection
Imports System.Windows.Forms
Imports Belmeren.dss.Business
Imports Belmeren.Tools.Controls2
Imports GrapeCity.Win.MultiRow
Imports Xunit
Namespace Forms

    <Collection("Database")>
    Public Class DeliveryFormTests

        Private ReadOnly _code As String = Unique("D")
        Private ReadOnly _spotId As Integer
        Private ReadOnly _charterId As Integer
        Private ReadOnly _riderId As Integer
        Private ReadOnly _groupId As Integer
        Private ReadOnly _patternId As Integer = 8000 + New Random().Next(999)

        ''' <summary>Today: a spot order not yet arranged, a charter order, and a rider of a new group.</summary>
        Public Sub New()
            Prepare()
            Execute("delete from m_ryoukin_kihon where pattern_id = @p0", _patternId)
            Execute("insert into m_ryoukin_kihon (pattern_id, ryoukin_kbn_id, pattern_name, unit_size, price) values (@p0, 1, '配車テスト', 1, 1000)", _patternId)
            Dim customerId = NewCustomer()
            _spotId = NewOrder("S" & _code, 100, 10, customerId)
            _charterId = NewOrder("J" & _code, 120, 10, customerId)
            Execute("insert into m_driver_group (group_mei, order_no, sakujo_flg) values (@p0, 1, 0)", "G" & _code)
            _groupId = CInt(Scalar("select id from m_driver_group where group_mei = @p0", "G" & _code))
            _riderId = NewDriver("配車 太郎", code:="R" & _code, kana:="ハイシャ タロウ", groupId:=_groupId)
        End Sub

        Private Function NewCustomer() As Integer
            Execute("insert into m_kokyaku (kokyaku_code, kokyaku_mei, juusho1_id, juusho2, shiharai_houhou_id, shime_bi, shiharai_bi, shiharai_site, furikomi_id, shuuryou_houkoku_umu_flg, sakujo_flg) values (@p0, '配車テスト商事', 13, '千代田区1-1', 2, 20, 30, 1, 0, 0, 0)", _code)
            Return CInt(Scalar("select id from m_kokyaku where kokyaku_code = @p0", _code))
        End Function

        ''' <summary>An order whose pickup is in an hour (today unless the test runs just before midnight).</summary>
        Private Function NewOrder(ByVal code As String, ByVal type As Integer, ByVal status As Integer, ByVal customerId As Integer) As Integer
            Execute("insert into d_denpyou (denpyou_code, client_id, account_id, denpyou_status, denpyou_shubetsu_id, pattern_id, seikyuu_kokyaku_kubun_id, shiharai_houhou_id, sakujo_flg, touroku_date, account_date) values (@p0, @p1, @p1, @p2, @p3, @p4, 1, 2, 0, now(), now())", code, customerId, status, type, _patternId)
            Dim id = CInt(Scalar("select id from d_denpyou where denpyou_code = @p0", code))
            Dim pickup = Date.Today.AddHours(Math.Min(Date.Now.Hour + 1, 23))
            Execute("insert into d_denpyou_kokyaku (denpyou_id, kokyaku_id, order_no, kokyaku_code, kokyaku_mei, juusho1_id, yotei_date, reserve_flg) values (@p0, @p1, -1, @p2, '配車テスト商事', 13, null, 0), (@p0, @p1, 0, @p2, '荷受テスト', 13, @p3, 0), (@p0, @p1, 19, @p2, '荷届テスト', 13, @p3, 0), (@p0, @p1, -9999, @p2, '配車テスト商事', 13, null, 0)", id, customerId, _code, pickup)
            Return id
        End Function

        ''' <summary>The codes of this test's orders that the list shows, in its order (other tests' orders may be there too).</summary>
        Private Function Codes(ByVal grid As GcMultiRow) As List(Of String)
            Return grid.Rows.Cast(Of Row)().Select(Function(r) CStr(r.Cells("denpyou_code").Value)).Where(Function(c) c.EndsWith(_code)).ToList()
        End Function

        Private Shared Sub SelectRow(ByVal grid As GcMultiRow, ByVal cellName As String, ByVal value As Object)
            Dim row = grid.Rows.Cast(Of Row)().First(Function(r) Equals(r.Cells(cellName).Value, value))
            grid.Focus()
            grid.CurrentCellPosition = New CellPosition(row.Index, row.Cells(cellName).CellIndex)
        End Sub

        <Fact>
        Public Sub AssigningARiderArrangesTheSpotOrder()
            Open(New DeliveryForm(), Sub(form)
                Dim spot = Find(Of ExGcMultiRow)(form, "multiRowSpot")
                Dim riders = Find(Of ExGcMultiRow)(form, "multiRowDriver")
                Assert.True(spot.Visible)
                Assert.Equal({"S" & _code}, Codes(spot))
                SelectRow(spot, "denpyou_id", _spotId)
                SelectRow(riders, "rider_id", _riderId)

                Dim captions = Answering(Sub() Find(Of Button)(form, "cbtn04").PerformClick(), DialogResult.Yes)

                Assert.Equal({"配車確認"}, captions)
                Assert.Equal(_riderId, CInt(Scalar("select rider_id from d_denpyou_rider where denpyou_id = @p0 and rider_order_no = 1", _spotId)))
                Assert.Equal(20, CInt(Scalar("select denpyou_status from d_denpyou where id = @p0", _spotId)))
                Assert.Equal("配車 太郎", CStr(spot.Rows.Cast(Of Row)().Single(Function(r) CInt(r.Cells("denpyou_id").Value) = _spotId).Cells("rider_name").Value))
                Assert.Equal(1, CInt(riders.Rows.Cast(Of Row)().First(Function(r) CInt(r.Cells("rider_id").Value) = _riderId).Cells("lblCount").Value))
            End Sub)
        End Sub

        <Fact>
        Public Sub NoRiderIsAssignedWithoutASelectionOrToAFinishedOrder()
            Open(New DeliveryForm(), Sub(form)
                Dim spot = Find(Of ExGcMultiRow)(form, "multiRowSpot")
                Dim riders = Find(Of ExGcMultiRow)(form, "multiRowDriver")
                riders.CurrentCellPosition = New CellPosition(-1, -1)
                Dim captions = Answering(Sub() Find(Of Button)(form, "cbtn04").PerformClick(), DialogResult.Yes)
                Assert.Equal(1, captions.Count)
                Assert.Null(Scalar("select rider_id from d_denpyou_rider where denpyou_id = @p0", _spotId))

                Execute("update d_denpyou set denpyou_status = 50 where id = @p0", _spotId)
                Find(Of CheckBox)(form, "chkSpotFinish").Checked = True
                SelectRow(spot, "denpyou_id", _spotId)
                SelectRow(riders, "rider_id", _riderId)
                captions = Answering(Sub() Find(Of Button)(form, "cbtn04").PerformClick(), DialogResult.Yes)
                Assert.Equal(1, captions.Count)
                Assert.Contains("完了・確定", LastMessages.Last())
                Assert.Null(Scalar("select rider_id from d_denpyou_rider where denpyou_id = @p0", _spotId))
            End Sub)
        End Sub

        <Fact>
        Public Sub TheOrderTypeDaysStatusesAndPatternsChooseTheOrders()
            Open(New DeliveryForm(), Sub(form)
                Dim spot = Find(Of ExGcMultiRow)(form, "multiRowSpot")
                Dim charter = Find(Of ExGcMultiRow)(form, "multiRowCharter")

                Find(Of RadioButton)(form, "rdoDeliverCharter").Checked = True
                Assert.True(charter.Visible)
                Assert.False(spot.Visible)
                Assert.Equal({"J" & _code}, Codes(charter))
                Find(Of CheckBox)(form, "chkCharterNotYet").Checked = False
                Assert.Empty(Codes(charter))

                Find(Of RadioButton)(form, "rdoDeliverSpot").Checked = True
                Assert.True(spot.Visible)
                Assert.Equal({"S" & _code}, Codes(spot))
                Find(Of CheckBox)(form, "chkDateToday").Checked = False
                Assert.Empty(Codes(spot))
                Find(Of CheckBox)(form, "chkDateToday").Checked = True

                Dim menu = DirectCast(form.GetType().GetProperty("menuItemmenuItemUncheckAll", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(form), ToolStripMenuItem)
                menu.PerformClick()
                Assert.Empty(Codes(spot))
                menu = DirectCast(form.GetType().GetProperty("menuItemCheckAll", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(form), ToolStripMenuItem)
                menu.PerformClick()
                Assert.Equal({"S" & _code}, Codes(spot))
            End Sub)
        End Sub

        <Fact>
        Public Sub TheDetailOpensTheOrderOnTheScreenOfItsType()
            Open(New DeliveryForm(), Sub(form)
                Find(Of ExGcMultiRow)(form, "multiRowSpot").CurrentCellPosition = New CellPosition(-1, -1)
                Dim captions = Answering(Sub() Find(Of Button)(form, "cbtn03").PerformClick())
                Assert.Equal(1, captions.Count)
                Assert.Contains("伝票詳細を表示", LastMessages.Last())

                SelectRow(Find(Of ExGcMultiRow)(form, "multiRowSpot"), "denpyou_id", _spotId)
                captions = Answering(Sub() Find(Of Button)(form, "cbtn03").PerformClick(), DialogResult.Cancel)
                Assert.Equal({"伝票修正"}, captions)

                Find(Of RadioButton)(form, "rdoDeliverCharter").Checked = True
                SelectRow(Find(Of ExGcMultiRow)(form, "multiRowCharter"), "denpyou_id", _charterId)
                captions = Answering(Sub() Find(Of Button)(form, "cbtn03").PerformClick(), DialogResult.Cancel)
                Assert.Equal({"常駐便修正/確定"}, captions)
            End Sub)
        End Sub

        ''' <summary>The spot order's edit form (what F3 opens): swapping pickup and delivery and the notes are saved on F11.</summary>
        <Fact>
        Public Sub TheSpotOrderFormSavesSwappedPlacesAndNotes()
            Open(New OrderEditForm(_spotId, SignedIn), Sub(form)
                Assert.Equal("S" & _code, Find(Of TextBox)(form, "txtOrderCode").Text)
                Assert.Equal("荷受テスト", Find(Of CustomerControl)(form, "cstReceipt").Customer.Name)
                Find(Of FunctionButton)(form, "btn06").PerformClick()
                Find(Of TextBox)(form, "txtNoteOrder").Text = "午前中"

                Dim captions = Answering(Sub() Find(Of FunctionButton)(form, "btn11").PerformClick(), DialogResult.Yes)

                Assert.Equal({Belmeren.Tools.Utilities.Message.Caption.ConfirmUpdate, Belmeren.Tools.Utilities.Message.Caption.InfoUpdate}, captions)
                Assert.Equal("午前中", Scalar("select denpyou_bikou from d_denpyou where id = @p0", _spotId))
                Assert.Equal("荷届テスト", Scalar("select kokyaku_mei from d_denpyou_kokyaku where denpyou_id = @p0 and order_no = 0", _spotId))
                Assert.Equal("荷受テスト", Scalar("select kokyaku_mei from d_denpyou_kokyaku where denpyou_id = @p0 and order_no = 19", _spotId))
            End Sub)
        End Sub

        <Fact>
        Public Sub AFixedSpotOrderIsNotChanged()
            Execute("update d_denpyou set denpyou_status = 60 where id = @p0", _spotId)
            Open(New OrderEditForm(_spotId, SignedIn), Sub(form)
                Find(Of TextBox)(form, "txtNoteOrder").Text = "午前中"

                Dim captions = Answering(Sub() Find(Of FunctionButton)(form, "btn11").PerformClick(), DialogResult.Yes)

                Assert.Equal({Belmeren.Tools.Utilities.Message.Caption.WarnNomal}, captions)
                Assert.True(IsDBNull(Scalar("select denpyou_bikou from d_denpyou where id = @p0", _spotId)))
            End Sub)
        End Sub

        <Fact>
        Public Sub TheRiderGroupChoosesTheRiders()
            Open(New DeliveryForm(), Sub(form)
                Dim riders = Find(Of ExGcMultiRow)(form, "multiRowDriver")
                Assert.Contains(riders.Rows.Cast(Of Row)(), Function(r) CInt(r.Cells("rider_id").Value) = _riderId)

                Find(Of ComboBox)(form, "cboRiderGroup").SelectedValue = _groupId
                Assert.Equal({_riderId}, riders.Rows.Cast(Of Row)().Select(Function(r) CInt(r.Cells("rider_id").Value)))

                Find(Of CheckBox)(form, "chkRiderSpot").Checked = False
                Assert.Empty(riders.Rows.Cast(Of Row)())
            End Sub)
        End Sub

        <Fact>
        Public Sub TheTimerShowsNewOrdersAndTheSortIsKept()
            Open(New DeliveryForm(), Sub(form)
                Dim spot = Find(Of ExGcMultiRow)(form, "multiRowSpot")
                spot.Sort("denpyou_code", SortOrder.Descending)
                Threading.Thread.Sleep(1100)
                NewOrder("T" & _code, 100, 10, CInt(Scalar("select id from m_kokyaku where kokyaku_code = @p0", _code)))
                Execute("update d_denpyou set update_date = now() + interval 1 second where denpyou_code = @p0", "T" & _code)

                Dim tick = form.GetType().GetMethod("tmrLatest_Tick", BindingFlags.Instance Or BindingFlags.NonPublic)
                tick.Invoke(form, {Nothing, EventArgs.Empty})

                Assert.Equal({"T" & _code, "S" & _code}, Codes(spot))
            End Sub)
        End Sub

    End Class

End Namespace

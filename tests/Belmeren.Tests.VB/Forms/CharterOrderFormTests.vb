' Tests CharterOrderForm against the database. The constructor builds a pattern with overtime and
' extra-distance rates, a customer, and an order on both with its customer rows and one charge row
' of 20,000. Each test opens the form on that order and types into its number boxes. It presses
' function buttons while Answering replies Yes to the message boxes, then reads the saved rows
' back through Scalar.
Imports System.Windows.Forms
Imports Belmeren.dss.Business
Imports Belmeren.Tools.Controls2
Imports Xunit
Namespace Forms

    <Collection("Database")>
    Public Class CharterOrderFormTests

        ''' <summary>
        ''' A random id from 9000 to 9998; the constructor first deletes any pattern rows with this
        ''' id so that leftovers from other runs do not add rates.
        ''' </summary>
        Private ReadOnly _patternId As Integer = 9000 + New Random().Next(999)
        Private ReadOnly _orderId As Integer

        ''' <summary>A charter order of a new customer on a pattern whose overtime is 1,000 yen a 30 minutes and whose extra distance is 100 yen a km.</summary>
        Public Sub New()
            Prepare()
            Execute("delete from m_ryoukin_kihon where pattern_id = @p0", _patternId)
            Execute("insert into m_ryoukin_kihon (pattern_id, ryoukin_kbn_id, pattern_name, unit_size, price) values (@p0, 15, '常駐テスト', 30, 1000), (@p0, 16, '常駐テスト', 1, 100)", _patternId)
            Dim code = Unique("C")
            Execute("insert into m_kokyaku (kokyaku_code, kokyaku_mei, juusho1_id, juusho2, shiharai_houhou_id, shime_bi, shiharai_bi, shiharai_site, furikomi_id, shuuryou_houkoku_umu_flg, sakujo_flg) values (@p0, '常駐テスト商事', 13, '千代田区1-1', 2, 20, 30, 1, 0, 0, 0)", code)
            Dim customerId = CInt(Scalar("select id from m_kokyaku where kokyaku_code = @p0", code))
            ' The order's code is the customer code prefixed with "RG", which is how its id is
            ' looked up next.
            Execute("insert into d_denpyou (denpyou_code, client_id, account_id, denpyou_status, denpyou_shubetsu_id, pattern_id, seikyuu_kokyaku_kubun_id, shiharai_houhou_id, sakujo_flg, touroku_date, account_date) values (@p0, @p1, @p1, 10, 110, @p2, 1, 2, 0, now(), now())", "RG" & code, customerId, _patternId)
            _orderId = CInt(Scalar("select id from d_denpyou where denpyou_code = @p0", "RG" & code))
            Execute("insert into d_denpyou_kokyaku (denpyou_id, kokyaku_id, order_no, kokyaku_code, kokyaku_mei, reserve_flg) values (@p0, @p1, -1, @p2, '常駐テスト商事', 0), (@p0, @p1, 0, @p2, '常駐テスト商事', 0), (@p0, @p1, 19, @p2, '常駐テスト商事', 0), (@p0, @p1, -9999, @p2, '常駐テスト商事', 0)", _orderId, customerId, code)
            ' This charge row is what the form shows in numSingly, as the first test asserts.
            Execute("insert into d_denpyou_ryoukin (denpyou_id, ryoukin_kubun_id, unit_size, price) values (@p0, 17, 1, 20000)", _orderId)
        End Sub

        <Fact>
        Public Sub OvertimeAndExtraDistanceArePricedByThePatternAndSavedWithTheTotals()
            Open(New CharterOrderForm With {.Current = New OrderRow With {.伝票ID = _orderId}}, Sub(form)
                Assert.Equal(20000D, Find(Of ExGcNumber)(form, "numSingly").Value.Value)

                ' Worked example: 45 minutes begins two 30-minute units, 2 × 1,000 = 2,000; 12 km
                ' at 100 yen is 1,200; with the 20,000 the subtotal is 23,200.
                Find(Of ExGcNumber)(form, "numOvertime").Value = 45D
                Find(Of ExGcNumber)(form, "numExeed").Value = 12D
                Assert.Equal(2000D, Find(Of ExGcNumber)(form, "numPriceOvertime").Value.Value)
                Assert.Equal(1200D, Find(Of ExGcNumber)(form, "numPriceExeed").Value.Value)
                Assert.Equal(23200D, Find(Of ExGcNumber)(form, "numSubtotal").Value.Value)

                ' Saving asks for confirmation, which is answered Yes, then shows the update
                ' notice; the captions list both in that order.
                Dim captions = Answering(Sub() Find(Of FunctionButton)(form, "btn11").PerformClick(), DialogResult.Yes)

                Assert.Equal({Belmeren.Tools.Utilities.Message.Caption.ConfirmUpdate, Belmeren.Tools.Utilities.Message.Caption.InfoUpdate}, captions)

                Assert.Equal(2000D, CDec(Scalar("select price from d_denpyou_ryoukin where denpyou_id = @p0 and ryoukin_kubun_id = 15", _orderId)))
                Assert.Equal(45D, CDec(Scalar("select unit_size from d_denpyou_ryoukin where denpyou_id = @p0 and ryoukin_kubun_id = 15", _orderId)))
                Assert.Equal(23200D, CDec(Scalar("select price from d_denpyou_ryoukin where denpyou_id = @p0 and ryoukin_kubun_id = 19", _orderId)))
                Dim total = CDec(Scalar("select price from d_denpyou_ryoukin where denpyou_id = @p0 and ryoukin_kubun_id = 49", _orderId))
                ' The saved total is the subtotal plus whatever row 41 holds, so the test does not
                ' fix that amount; the status stays 10 after saving.
                Assert.Equal(23200D + CDec(Scalar("select price from d_denpyou_ryoukin where denpyou_id = @p0 and ryoukin_kubun_id = 41", _orderId)), total)
                Assert.Equal(10, CInt(Scalar("select denpyou_status from d_denpyou where id = @p0", _orderId)))
            End Sub)
        End Sub

        <Fact>
        Public Sub ConfirmingFixesTheOrderAndAFixedOrderIsNotChangedAgain()
            Open(New CharterOrderForm With {.Current = New OrderRow With {.伝票ID = _orderId}}, Sub(form)
                Answering(Sub() Find(Of FunctionButton)(form, "btn10").PerformClick(), DialogResult.Yes)
                ' Confirming moves the order to status 60.
                Assert.Equal(60, CInt(Scalar("select denpyou_status from d_denpyou where id = @p0", _orderId)))

                Find(Of ExGcNumber)(form, "numSingly").Value = 1D
                ' After confirmation an edit is refused: the only message is a warning, and the
                ' saved 20,000 is unchanged.
                Dim captions = Answering(Sub() Find(Of FunctionButton)(form, "btn11").PerformClick(), DialogResult.Yes)

                Assert.Equal({Belmeren.Tools.Utilities.Message.Caption.WarnNomal}, captions)
                Assert.Equal(20000D, CDec(Scalar("select price from d_denpyou_ryoukin where denpyou_id = @p0 and ryoukin_kubun_id = 17", _orderId)))
            End Sub)
        End Sub

    End Class

End Namespace

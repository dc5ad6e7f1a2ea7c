Imports Belmeren.dss.Business
Imports Belmeren.Tests.VB.Forms
Imports Xunit

Namespace Business

    ''' <summary>The request form (配車指示書) kept for an order in d_denpyou_request_transport.</summary>
    <Collection("Database")>
    Public Class RequestTranporterTests

        ''' <summary>
        ''' xUnit creates a new instance of the class for each fact, so this constructor runs
        ''' FormTesting.Prepare before every test in it.
        ''' </summary>
        Public Sub New()
            FormTesting.Prepare()
        End Sub

        <Fact>
        Public Sub ASavedRequestFormLoadsWithItsSavedFieldsWhileItsOrderExists()
            ' The one generated code keys the customer, the order and the order's customer rows,
            ' and each later select finds the rows it needs by that code.
            Dim code = FormTesting.Unique("RT")
            FormTesting.Execute("insert into m_kokyaku (kokyaku_code, kokyaku_mei, kokyaku_mei_kana, juusho1_id, juusho2, sakujo_flg) values (@p0, '依頼書テスト', 'イライショ', 13, '千代田区1-1', 0)", code)
            Dim customerId = CInt(FormTesting.Scalar("select id from m_kokyaku where kokyaku_code = @p0", code))
            FormTesting.Execute("insert into d_denpyou (denpyou_code, client_id, account_id, denpyou_status, denpyou_shubetsu_id, shiharai_houhou_id, sakujo_flg, touroku_date, update_date) values (@p0, @p1, @p1, 10, 100, 2, 0, now(), now())", code, customerId)
            Dim orderId = CInt(FormTesting.Scalar("select id from d_denpyou where denpyou_code = @p0", code))
            ' The order gets four customer rows, with negative, zero and positive order numbers,
            ' before the request form is added.
            For Each orderNo As Integer In {-9999, -1, 0, 19}
                FormTesting.Execute("insert into d_denpyou_kokyaku (denpyou_id, kokyaku_id, order_no, kokyaku_code, kokyaku_mei) values (@p0, @p1, @p2, @p3, '依頼書テスト')", orderId, customerId, orderNo, code)
            Next
            ' This checks that the order is visible to OrderSearcher with those rows in place,
            ' because the request form is expected to load only while its order exists.
            Assert.NotEmpty(New OrderSearcher With {.OrderId = orderId}.GetCollection())
            ' The delivery date is stored with a time of day, and the assertion on DeliverDate
            ' below expects that time to come back unchanged.
            FormTesting.Execute("insert into d_denpyou_request_transport (denpyou_id, issue_date, car_number, deliver_date, deliver_appoint, deliver_note) values (@p0, '2024-04-01', '車両: 品川1', '2024-04-03 15:00', '15:00 午後指定', '裏口へ')", orderId)

            ' Create loads the form by the order's id, so the row just inserted for orderId is the
            ' one whose fields are checked.
            Dim request = RequestTranporter.Create(orderId)

            Assert.Equal(orderId, request.OrderId)
            Assert.Equal(New Date(2024, 4, 1), request.IssueDate)
            Assert.Equal("車両: 品川1", request.CarNumber)
            Assert.Equal(New Date(2024, 4, 3, 15, 0, 0), request.DeliverDate)
            Assert.Equal("15:00 午後指定", request.DeliverAppoint)
            Assert.Equal("裏口へ", request.DeliverNote)
        End Sub

    End Class

End Namespace

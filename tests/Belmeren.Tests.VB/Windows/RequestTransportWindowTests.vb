Imports Belmeren.dss.Business
Imports Xunit

''' <summary>
''' The transport request window's view model (F8 of the order slip): the request of a registered order,
''' built the first time and saved, then read back as saved.
''' </summary>
<Collection("Database")>
Public Class RequestTransportWindowTests

    ''' <summary>OrderRow, which reads the order, names WPF's Visibility: the stand-ins of the form tests give it.</summary>
    Public Sub New()
        Forms.FormTesting.Prepare()
    End Sub

    <Fact>
    Public Sub ARegisteredOrdersRequestIsSavedAndReadBackAsSaved()
        Dim code = "RT" & NewId().ToString()
        RunSql("insert into d_denpyou (denpyou_code, denpyou_status, denpyou_shubetsu_id, sakujo_flg, touroku_date, account_date) values (@p0, 10, 100, 0, now(), now())", code)
        Dim orderId = CInt(ReadSql("select id from d_denpyou where denpyou_code = @p0", code))

        Dim vm As New RequestTransportViewModel With {.OperatorInfo = NewOperator()}
        vm.OrderId = orderId
        Assert.Equal("配車指示書", vm.RequestTranporter.ReportTitle)
        vm.RequestTranporter.CargoText = "精密機器"
        vm.ReceiptDate = #2026/04/01 09:00#
        Assert.True(vm.Save())

        Dim again As New RequestTransportViewModel With {.OperatorInfo = NewOperator()}
        again.OrderId = orderId
        Assert.Equal("精密機器", again.RequestTranporter.CargoText)
        Assert.Equal(#2026/04/01 09:00#, again.ReceiptDate)
    End Sub

End Class

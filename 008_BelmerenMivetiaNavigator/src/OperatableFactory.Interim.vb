Imports Belmeren.dss.Forms2

' Interim: OperatableFactory.vb names screens of every part and stays out of the build until they
' all compile. Until then this class opens, by the same menu codes, the screens that are built;
' it is deleted when OperatableFactory.vb comes in.
Public NotInheritable Class OperatableFactory

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Returns a new screen for the menu code, or Nothing when that screen is not built yet.
    ''' </summary>
    Public Shared Function Create(ByVal info As OperatorInfo, ByVal elementNo As String) As IOperatable
        Dim operatable As IOperatable = Nothing
        Select Case elementNo
            Case "5010", "19010"
                operatable = New Belmeren.Mivetia.Master.CustomerGroupListWindow()
            Case "5030", "19020"
                operatable = New Belmeren.Mivetia.Master.CustomerListWindow()
            Case "19025"
                operatable = New Belmeren.Mivetia.Master.BranchListWindow()
            Case "5040", "19030"
                operatable = New Belmeren.Mivetia.Sys.OperatorEditWindow()
            Case "5050", "19040"
                operatable = New Belmeren.dss.Business.DriverListWindow()
            Case "5051", "19050"
                operatable = New Belmeren.Mivetia.Master.StandbyPlaceWindow()
            Case "5061", "19060"
                operatable = New Belmeren.dss.Business.DeliverPatternWindow()
            Case "5062", "19070"
                operatable = New Belmeren.dss.Business.OptionPriceSearchForm()
            Case "5063", "19072"
                operatable = New Belmeren.Mivetia.Order.HomeDeliveryMasterWindow()
            Case "19073"
                operatable = New Belmeren.Mivetia.Order.HomeDeliveryDriverWindow()
            Case "19074"
                operatable = New Belmeren.Mivetia.Order.HomeDeliveryCustomerWindow()
            Case "19075"
                operatable = New Belmeren.dss.Business.MaterialWindow()
            Case "5070", "19080"
                '定期配送
                operatable = New Belmeren.Mivetia.Master.RegularListWindow()
            Case "5080", "19090"
                operatable = New Belmeren.Mivetia.Sys.SystemWindow()
            Case "5081", "19091"
                operatable = New Belmeren.Mivetia.Sys.OperatorListWindow()
            Case "19092"
                operatable = New Belmeren.Mivetia.Sys.OperatorAuthoritiesWindow()
            Case "19093"
                operatable = New Belmeren.Mivetia.Sys.EasySystemWindow()
            Case "11012"
                operatable = New Belmeren.Mivetia.Order.HomeDeliveryWindow(True)
            Case "11040"
                ' This opens the same customer list as 5030/19020 under another code.
                operatable = New Belmeren.Mivetia.Master.CustomerListWindow()
            Case "11060"
                operatable = New Belmeren.Mivetia.Order.OrderGenerateWindow()
            Case "11058"
                ''Caguuu操作
                operatable = New Belmeren.Mivetia.Telterio.MelbefenGenerateWindow()
            Case "11070"
                operatable = New Belmeren.Mivetia.Business.OrderDriversWindow()
            Case "2010", "12010"
                operatable = New Belmeren.dss.Business.DeliveryForm()
            Case "12020"
                Dim w = New Belmeren.Mivetia.Delivery.DeliveryWindow()
                operatable = w
            Case "2011", "12011"
                operatable = New Belmeren.Mivetia.Order.DriverWindow()
            Case "2012", "12012"
                operatable = New Belmeren.dss.Business.DriverAttendWindow()
            Case "2013", "12013"
                operatable = New Belmeren.Mivetia.Vehicles2.VehicleSearchWindow()
            Case "2014", "12014"
                operatable = New Belmeren.dss.Business.WithBillSettingWindow()
            Case "2015", "12015"
                operatable = New Belmeren.dss.Business.DriverGroupWindow()
            Case "2016", "12016"
                operatable = New Belmeren.dss.Business.TrafficInfoWindow()
            Case "12040"
                operatable = New Belmeren.Mivetia.Gantt.Views.DeliveryGanttWindow()
            Case "12041"
                operatable = New Belmeren.Mivetia.Gantt.Views.DeliveryWeekGanttWindow()
            Case "12042"
                operatable = New Belmeren.Mivetia.Gantt.Views.DeliveryWeekGanttWindow()
            Case "12050"
                operatable = New Belmeren.Mivetia.Gantt.Views.AreaListWindow()
            Case "12110"
                operatable = New Belmeren.Mivetia.Gantt.Views.OperationIdMatcningWindow()
            Case "12111"
                operatable = New Belmeren.Mivetia.Gantt.Views.ContactTableWindow
            Case "12112"
                operatable = New Belmeren.Mivetia.Gantt.Views.SubcontractWindow()
            Case "12091"
                operatable = New Belmeren.Mivetia.Delivery.CompleteOrderWindow()
            Case "12301"
                operatable = New Belmeren.Mivetia.Delivery.ReportCreateWindow()
            Case "12302"
                operatable = New Belmeren.Mivetia.Delivery.ReportListWindow()
            Case "12303"
                operatable = New Belmeren.Mivetia.Delivery.PlaceListWindow()
            Case "12200"
                operatable = New Belmeren.Mivetia.Drivers2.DriverReportListWindow()
            Case "3010", "13010"
                operatable = New Belmeren.dss.Business.BillSearchForm()
            Case "3020", "13020"
                operatable = New Belmeren.dss.Business.BillHistorySearchForm()
            Case "3030", "13030"
                operatable = New Belmeren.dss.Business.BillTotalSearchForm()
            Case "3031", "13031"
                operatable = New Belmeren.Mivetia.Order.SumTotalWindow()
            Case "4060", "15030"
                operatable = New Belmeren.Mivetia.Order.DriverOrderWindow()
            Case "15031"
                operatable = New Belmeren.Mivetia.Ark.DriverBillDailyWindow()
            Case "15032"
                operatable = New Belmeren.Mivetia.Ark.DriverBillHistoryWindow()
            Case "3060", "14010"
                operatable = New Belmeren.Mivetia.Bill.ReceiptMoneyWindow()
            Case "14011"
                operatable = New Belmeren.Mivetia.Bill.ReceiptGPWindow()
            Case "3070", "14020"
                operatable = New Belmeren.Mivetia.Bill.PaymentHistorySummaryWindow()
            Case "3090", "13040"
                operatable = New Belmeren.Mivetia.Bill.BillerSearchWindow()
            Case "4040", "15010"
                operatable = New Belmeren.Mivetia.Drivers.DriverBillSearchWindow()
            Case "4041", "15011"
                operatable = New Belmeren.Mivetia.Drivers.DriverBillSearchWindow()
            Case "4050", "15020"
                operatable = New Belmeren.Mivetia.Drivers.DriverBillHistoryListWindow()
            Case "4051", "15021"
                operatable = New Belmeren.Mivetia.Drivers.DriverBillHistoryListWindow()
            Case "15040"
                operatable = New Belmeren.Mivetia.Drivers.DriverAllowanceWindow()
            Case "15050"
                operatable = New Belmeren.Mivetia.Drivers.AllowanceListWindow()
            Case "15060"
                operatable = New Belmeren.Mivetia.Drivers2.DriverSalesWindow()
            Case "15071"
                operatable = New Belmeren.Mivetia.Drivers2.AllowanceTestWindow()
            Case "3040", "16050"
                operatable = New Belmeren.Mivetia.Sales.ScheduleSummaryWindow()
            Case "3050", "16060"
                operatable = New Belmeren.Mivetia.Sales.UncollectedBalanceSummaryWindow()
            Case "4010", "16030"
                operatable = New Belmeren.Mivetia.Sales.BalanceSummaryWindow()
            Case "4020", "16010"
                operatable = New Belmeren.Mivetia.Sales.CustomerLedgerWindow()
            Case "4030", "16020"
                operatable = New Belmeren.Mivetia.Sales.SalesSummaryWindow()
            Case "16021"
                operatable = New Belmeren.Mivetia.Sales.SalesSummary2Window()
            Case "4031", "16040"
                operatable = New Belmeren.Mivetia.Sales.CustomerSummaryWindow()
            Case "11013"
                operatable = New Belmeren.Mivetia.Order2.TrashWindow()
            Case "99900"
                operatable = New Belmeren.Mivetia.Order2.TestWindow()
            Case "1011", "11011"
                operatable = New Belmeren.Mivetia.Order2.OrderWindow(info)
            Case "11014"
                operatable = New Belmeren.Mivetia.Order2.OrderStandardWindow(info)
            Case "99902"
                operatable = New Belmeren.Mivetia.Order2.OrderWindow2(info)
            Case "99903"
                operatable = New Belmeren.Mivetia.Order2.OrderInterruptWindow2(info)
            Case "1010", "11010"
                operatable = New Belmeren.Mivetia.Order2.OrderForm()
            Case "3080", "11030"
                operatable = New Belmeren.Mivetia.Order2.OrderForm(True)
            Case "99901"
                operatable = New Belmeren.Mivetia.Order2.OrderForm2()
            Case "1020", "11020"
                operatable = New Belmeren.Mivetia.Order2.OrderListWindow()
        End Select
        Return operatable
    End Function

End Class

' Builds a new window or form for a string element number and returns it as IOperatable, so the
' caller can open any screen from a code without knowing its concrete type. Many screens answer to
' both a four-digit code and a five-digit code, so both numbering schemes reach the same screen,
' while others have only one code. The OperatorInfo argument goes only to the order windows whose
' constructors take it. Each call creates a fresh instance and nothing is kept between calls, so
' there is no shared state and no required call order.
Imports Belmeren.dss.Forms2


''' <summary>
''' The class holds only a shared factory method, and the private constructor below means it can
''' never be instantiated or subclassed.
''' </summary>
Public NotInheritable Class OperatableFactory

    Private Sub New()

    End Sub

    ''' <summary>
    ''' Matches elementNo by exact text, so a code with leading zeros or surrounding spaces matches
    ''' no case, and the method returns Nothing. Callers should check for Nothing before using the
    ''' result.
    ''' </summary>
    Public Shared Function Create(ByVal info As OperatorInfo, ByVal elementNo As String) As IOperatable

        ' Left as Nothing so that any code the Select Case does not list falls through to the
        ' return unchanged.
        Dim operatable As IOperatable = Nothing

        Select Case elementNo

#Region "基本マスター"

            ' Every case of a Case list leads to the same branch, so "5010" and "19010" both yield
            ' a new CustomerGroupListWindow.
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

            Case "1010", "11010"
                operatable = New Belmeren.Mivetia.Order2.OrderForm()

            Case "1011", "11011"
                ' OrderWindow receives the operator info at construction. Only this window,
                ' OrderStandardWindow, OrderWindow2 and OrderInterruptWindow2 get it; every other
                ' screen is built without it.
                operatable = New Belmeren.Mivetia.Order2.OrderWindow(info)


            Case "11012"
                ' A True flag is passed to the constructor, and no other code creates a
                ' HomeDeliveryWindow.
                operatable = New Belmeren.Mivetia.Order.HomeDeliveryWindow(True)

            Case "11013"
                operatable = New Belmeren.Mivetia.Order2.TrashWindow()

            Case "11014"
                operatable = New Belmeren.Mivetia.Order2.OrderStandardWindow(info)

            Case "1020", "11020"
                operatable = New Belmeren.Mivetia.Order2.OrderListWindow()


            Case "3080", "11030"
                ' This is the same OrderForm type as codes "1010" and "11010", but it is built
                ' with a True argument, so these two codes reach a variant of the order form that
                ' depends on the constructor's flag.
                operatable = New Belmeren.Mivetia.Order2.OrderForm(True)


            Case "11060"
                operatable = New Belmeren.Mivetia.Order.OrderGenerateWindow()
            Case "11040"
                ' Code "11040" opens the same CustomerListWindow type as "5030" and "19020", but
                ' through its own single code.
                operatable = New Belmeren.Mivetia.Master.CustomerListWindow()
            Case "11058"
                ''Caguuu操作
                operatable = New Belmeren.Mivetia.Telterio.MelbefenGenerateWindow()
            Case "11070"
                operatable = New Belmeren.Mivetia.Business.OrderDriversWindow()

            Case "2010", "12010"
                '配送情報
                operatable = New Belmeren.dss.Business.DeliveryForm()

            Case "12020"
                ' Assigning through the local w has the same result as assigning the new
                ' DeliveryWindow to operatable directly.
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


            '配送依頼
            Case "12040"
                operatable = New Belmeren.Mivetia.Gantt.Views.DeliveryGanttWindow()
            ' Codes "12041" and "12042" both build DeliveryWeekGanttWindow with no arguments, so
            ' they give identical windows.
            Case "12041"
                operatable = New Belmeren.Mivetia.Gantt.Views.DeliveryWeekGanttWindow()
            Case "12042"
                operatable = New Belmeren.Mivetia.Gantt.Views.DeliveryWeekGanttWindow()

            Case "12050"
                operatable = New Belmeren.Mivetia.Gantt.Views.AreaListWindow()
                'コンタクト情報追加 @@@20030126
            Case "12110"
                operatable = New Belmeren.Mivetia.Gantt.Views.OperationIdMatcningWindow()
            Case "12111"
                ' VB allows New without an argument list, so this works the same as calling the
                ' parameterless constructor with ().
                operatable = New Belmeren.Mivetia.Gantt.Views.ContactTableWindow

                '外注 @@@20030129
            Case "12112"
                operatable = New Belmeren.Mivetia.Gantt.Views.SubcontractWindow()

            '業者作成画面呼び出しi-Easyから呼び出し 2018/04/23
            Case "12091"
                operatable = New Belmeren.Mivetia.Delivery.CompleteOrderWindow()

            '乗務員報告一覧 @@@20030203
            Case "12200"
                operatable = New Belmeren.Mivetia.Drivers2.DriverReportListWindow()

            '乗務員報告 @@@20030202
            Case "12301"
                operatable = New Belmeren.Mivetia.Delivery.ReportCreateWindow()
            '乗務員報告一覧 @@@20030203
            Case "12302"
                operatable = New Belmeren.Mivetia.Delivery.ReportListWindow()

            '場所一覧 @@@20030202
            Case "12303"
                operatable = New Belmeren.Mivetia.Delivery.PlaceListWindow()

            '請求
            Case "3010", "13010"
                operatable = New Belmeren.dss.Business.BillSearchForm()
            Case "3020", "13020"
                operatable = New Belmeren.dss.Business.BillHistorySearchForm()
            Case "3030", "13030"
                operatable = New Belmeren.dss.Business.BillTotalSearchForm()
            Case "3031", "13031"
                operatable = New Belmeren.Mivetia.Order.SumTotalWindow()

            '入金
            Case "3060", "14010"
                operatable = New Belmeren.Mivetia.Bill.ReceiptMoneyWindow()
            Case "14011"
                operatable = New Belmeren.Mivetia.Bill.ReceiptGPWindow()

            '仮払い
            Case "3070", "14020"
                operatable = New Belmeren.Mivetia.Bill.PaymentHistorySummaryWindow()
            Case "3090", "13040"
                operatable = New Belmeren.Mivetia.Bill.BillerSearchWindow()

            '一般入力
            Case "3040", "16050"
                operatable = New Belmeren.Mivetia.Sales.ScheduleSummaryWindow()

            '未回収情報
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

            Case "4040", "15010"
                ' Codes "4040"/"15010" here and "4041"/"15011" in the next case build the same
                ' DriverBillSearchWindow with no arguments. Nothing in this method tells the two
                ' pairs apart.
                operatable = New Belmeren.Mivetia.Drivers.DriverBillSearchWindow()

            Case "4041", "15011"
                operatable = New Belmeren.Mivetia.Drivers.DriverBillSearchWindow()

            Case "4050", "15020"
                ' Codes "4050"/"15020" and "4051"/"15021" likewise both build a plain
                ' DriverBillHistoryListWindow.
                operatable = New Belmeren.Mivetia.Drivers.DriverBillHistoryListWindow()

            Case "4051", "15021"
                operatable = New Belmeren.Mivetia.Drivers.DriverBillHistoryListWindow()

            Case "4060", "15030"
                operatable = New Belmeren.Mivetia.Order.DriverOrderWindow()

            Case "15031"
                ' Codes "15031" and "15032" are the only ones that build types from the Ark
                ' namespace.
                operatable = New Belmeren.Mivetia.Ark.DriverBillDailyWindow()
            Case "15032"
                operatable = New Belmeren.Mivetia.Ark.DriverBillHistoryWindow()

            Case "15040"
                '乗務員手当//統合
                operatable = New Belmeren.Mivetia.Drivers.DriverAllowanceWindow()
            Case "15050"
                '手当一覧
                operatable = New Belmeren.Mivetia.Drivers.AllowanceListWindow()

            Case "15060"
                '売り上げ集計
                operatable = New Belmeren.Mivetia.Drivers2.DriverSalesWindow()


            Case "15071"
                '賃金/テスト

                operatable = New Belmeren.Mivetia.Drivers2.AllowanceTestWindow()

            ' The 99900-range codes have no four-digit partner and build the Order2 test and
            ' alternate order screens. Codes "99902" and "99903" pass the operator info through as
            ' well.
            Case "99900"
                operatable = New Belmeren.Mivetia.Order2.TestWindow()

            Case "99901"
                operatable = New Belmeren.Mivetia.Order2.OrderForm2()

            Case "99902"
                operatable = New Belmeren.Mivetia.Order2.OrderWindow2(info)

            Case "99903"
                operatable = New Belmeren.Mivetia.Order2.OrderInterruptWindow2(info)


#End Region

        End Select

        ' Returns either the newly created screen or Nothing. The factory keeps no reference to it
        ' afterwards, so the caller alone holds the instance.
        Return operatable

    End Function

End Class

Imports System.IO
Imports Belmeren.dss.Forms2
Imports Belmeren.Mivetia.Order
Imports Belmeren.Tests.VB.Forms
Imports Belmeren.Tests.VB.Forms.FormTesting
Imports Xunit
Imports WpfStandIns = Belmeren.Tests.WpfStandIns

Namespace Order

    ''' <summary>
    ''' The order import window (menu 11060) as it drives its view model: Import asks for a file (the open file
    ''' dialog chooses one of Files/), reads it with the importer the ImporterClassName setting names, and lists the
    ''' orders; Generate asks to register the checked ones and registers each through SpotOrder.RegisterSpot. One
    ''' file per sheet layout the importers read.
    ''' </summary>
    <Collection("Database")>
    Public Class OrderGenerateTests
        Implements IDisposable

        Private ReadOnly _importer As String

        Public Sub New()
            FormTesting.Prepare()
            _importer = SystemInfo.ImporterClassName
            WpfStandIns.ClearShown()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            SystemInfo.SetValue("ImporterClassName", _importer)
            WpfStandIns.FileToOpen = Nothing
            WpfStandIns.ClearShown()
        End Sub

        ''' <summary>A customer of the master with the code (made once), in Tokyo, billed to accountCode's customer (or to itself); returns its id.</summary>
        Private Shared Function Customer(code As String, name As String, Optional accountCode As String = Nothing) As Integer
            If Scalar("select count(*) from m_kokyaku where kokyaku_code = @p0", code).ToString() = "0" Then
                Dim accountId = If(accountCode Is Nothing, 0, CInt(Scalar("select id from m_kokyaku where kokyaku_code = @p0", accountCode)))
                Execute("insert into m_kokyaku (kokyaku_code, kokyaku_mei, kokyaku_mei_kana, juusho1_id, juusho2, juusho3, shiten_mei, busho_mei, account_id, shiharai_houhou_id, shime_bi, shiharai_bi, shiharai_site, furikomi_id, shuuryou_houkoku_umu_flg, sakujo_flg) values (@p0, @p1, '', 13, '千代田区1-1', '', '', '', @p2, 2, 20, 30, 1, 0, 0, 0)", code, name, accountId)
                If accountCode Is Nothing Then
                    Execute("update m_kokyaku set account_id = id where kokyaku_code = @p0", code)
                End If
            End If
            Return CInt(Scalar("select id from m_kokyaku where kokyaku_code = @p0", code))
        End Function

        ''' <summary>The customer with the id (the MileBex sheets name their clients by id), made in place of any customer holding the id.</summary>
        Private Shared Sub CustomerWithId(id As Integer, name As String)
            Execute("replace into m_kokyaku (id, kokyaku_code, kokyaku_mei, kokyaku_mei_kana, juusho1_id, juusho2, juusho3, shiten_mei, busho_mei, account_id, shiharai_houhou_id, shime_bi, shiharai_bi, shiharai_site, furikomi_id, shuuryou_houkoku_umu_flg, sakujo_flg) values (@p0, @p1, @p2, '', 13, '千代田区1-1', '', '', '', @p0, 2, 20, 30, 1, 0, 0, 0)", id, "MB" & id.ToString("D6"), name)
        End Sub

        ''' <summary>The fare pattern with the name (made once); returns its id.</summary>
        Private Shared Function Pattern(name As String, price As Decimal) As Integer
            If Scalar("select count(*) from m_ryoukin_kihon where pattern_name = @p0", name).ToString() = "0" Then
                Dim id = CInt(Scalar("select coalesce(max(pattern_id), 0) + 1 from m_ryoukin_kihon"))
                Execute("insert into m_ryoukin_kihon (pattern_id, ryoukin_kbn_id, pattern_name, unit_size, price, calculate_type) values (@p0, 1, @p1, 1, @p2, 4)", id, name, price)
            End If
            Return CInt(Scalar("select pattern_id from m_ryoukin_kihon where pattern_name = @p0", name))
        End Function

        ''' <summary>The driver with the code (made once); returns its id.</summary>
        Private Shared Function Driver(code As String, name As String) As Integer
            If Scalar("select count(*) from m_rider where rider_code = @p0", code).ToString() = "0" Then
                NewDriver(name, code:=code, kana:="トリコミ")
            End If
            Return CInt(Scalar("select id from m_rider where rider_code = @p0", code))
        End Function

        ''' <summary>Imports the file with the importer as the window does; returns the view model with the orders read.</summary>
        Private Shared Function Import(importer As String, file As String) As OrderGenerateViewModel
            SystemInfo.SetValue("ImporterClassName", "Belmeren.Mivetia.Order." & importer)
            Dim viewModel As New OrderGenerateViewModel With {.OperatorInfo = SignedIn}
            WpfStandIns.FileToOpen = Path.Combine(Path.GetDirectoryName(GetType(OrderGenerateTests).Assembly.Location), "Order", "Files", file)
            Assert.True(viewModel.ImportCommand.CanExecute)
            viewModel.ImportCommand.Execute()
            WaitWhileWorking(viewModel)
            Return viewModel
        End Function

        ''' <summary>Registers the checked orders as the window's generate button does (its question answered yes).</summary>
        Private Shared Sub Generate(viewModel As OrderGenerateViewModel)
            Assert.True(viewModel.GenerateCommand.CanExecute)
            viewModel.GenerateCommand.Execute()
            WaitWhileWorking(viewModel)
        End Sub

        ''' <summary>The view model works on a task after the dialog; waits until it is done.</summary>
        Private Shared Sub WaitWhileWorking(viewModel As OrderGenerateViewModel)
            Dim watch = Stopwatch.StartNew()
            While viewModel.IsWorking
                Assert.True(watch.Elapsed < TimeSpan.FromSeconds(60), "the import window still works")
                Threading.Thread.Sleep(50)
            End While
        End Sub

        ''' <summary>A value of the registered order with the code.</summary>
        Private Shared Function OrderValue(code As String, column As String) As Object
            Return Scalar("select " & column & " from d_denpyou where denpyou_code = @p0", code)
        End Function

        ''' <summary>The name of the order's place (order_no 0: receipt, 19: delivery).</summary>
        Private Shared Function PlaceName(code As String, orderNo As Integer) As String
            Return CStr(Scalar("select k.kokyaku_mei from d_denpyou d inner join d_denpyou_kokyaku dk on dk.denpyou_id = d.id inner join m_kokyaku k on k.id = dk.kokyaku_id where d.denpyou_code = @p0 and dk.order_no = @p1", code, orderNo))
        End Function

        ''' <summary>The price of the order's charge line of the kind.</summary>
        Private Shared Function Price(code As String, kind As Belmeren.dss.Business.PriceTypes) As Decimal
            Return CDec(Scalar("select r.price from d_denpyou d inner join d_denpyou_ryoukin r on r.denpyou_id = d.id where d.denpyou_code = @p0 and r.ryoukin_kubun_id = @p1", code, CInt(kind)))
        End Function

        ''' <summary>The order's (first) driver and what the driver is paid, or Nothing.</summary>
        Private Shared Function OrderDriver(code As String) As Tuple(Of Integer, Decimal)
            Dim table = Rows("select r.rider_id, r.agreed_value from d_denpyou d inner join d_denpyou_rider r on r.denpyou_id = d.id where d.denpyou_code = @p0 and r.rider_order_no = 1", code)
            If table.Rows.Count = 0 Then Return Nothing
            Return Tuple.Create(CInt(table.Rows(0)(0)), CDec(table.Rows(0)(1)))
        End Function

        Private Shared Function Rows(sql As String, ParamArray values() As Object) As System.Data.DataTable
            Using db = Belmeren.Database.MySqlFacade.Create(Belmeren.Database.ConnectionInfo.ConnectionString)
                Dim command As New MySql.Data.MySqlClient.MySqlCommand(sql)
                For i = 0 To values.Length - 1
                    command.Parameters.AddWithValue("@p" & i, values(i))
                Next
                Return db.GetDataTable(command)
            End Using
        End Function

        ''' <summary>
        ''' Quaveto's sheet: a fixed order per row (client by code, places typed on the sheet, driver with rate and
        ''' pay, fare pattern by name). With IsRegistOrderSameTimeDeliverer on, the driver comes with the order.
        ''' </summary>
        <Fact>
        Public Sub QuavetoSheetRegistersEachRowWithItsPlacesDriverAndCharge()
            Dim accountId = Customer("QV000000", "取込請求先")
            Dim clientId = Customer("QV000001", "取込依頼主", "QV000000")
            Dim driverId = Driver("QVD01", "取込ドライバー")
            Dim patternId = Pattern("取込便", 12000D)
            SystemInfo.SetValue("IsRegistOrderSameTimeDeliverer", "1")
            Try
                Dim viewModel = Import("QuavetoImporter", "quaveto.xlsx")
                Assert.Empty(WpfStandIns.Shown)
                Assert.Equal({2, 3}, viewModel.Orders.Select(Function(o) o.RowNumber))
                Assert.True(viewModel.Orders.All(Function(o) o.IsChecked))

                Generate(viewModel)
                Assert.Equal({"伝票一括生成: チェックが ON のレコード 2 件を対象に伝票を作成します。", "伝票一括生成: 2 件中 2 件の伝票を登録しました。"}, WpfStandIns.Shown)
                Dim code = viewModel.Orders(0).Code
                Assert.StartsWith("SP", code)
                Assert.Equal(60, CInt(OrderValue(code, "denpyou_status")))
                Assert.Equal(clientId, CInt(OrderValue(code, "client_id")))
                Assert.Equal(accountId, CInt(OrderValue(code, "account_id")))
                Assert.Equal(patternId, CInt(OrderValue(code, "pattern_id")))
                Assert.Equal(New Date(2024, 4, 1), CDate(OrderValue(code, "account_date")))
                Assert.Equal("壊れ物", CStr(OrderValue(code, "denpyou_bikou")))
                Assert.Equal("4月分", CStr(OrderValue(code, "seikyuu_bikou")))
                Assert.Equal("荷受テスト商店", PlaceName(code, 0))
                Assert.Equal("荷届テスト工業", PlaceName(code, 19))
                Assert.Equal(Tuple.Create(driverId, 9000D), OrderDriver(code))
                Assert.Equal(12000D, Price(code, Belmeren.dss.Business.PriceTypes.Basic))
                Assert.Equal("第二荷届工業", PlaceName(viewModel.Orders(1).Code, 19))
            Finally
                SystemInfo.SetValue("IsRegistOrderSameTimeDeliverer", "0")
            End Try
        End Sub

        ''' <summary>
        ''' Adobute's sheet: the date as yyyyMMdd, client and delivery place by code, the fixed loading place
        ''' DAISORDC, the pattern named ダイソー便 charged for both counts together.
        ''' </summary>
        <Fact>
        Public Sub AdobuteSheetRegistersTheStoreDeliveryFromTheWarehouse()
            Dim clientId = Customer("AD000001", "アドテスト店")
            Customer("AD000002", "アドテスト納品先")
            Customer("DAISORDC", "アドテスト倉庫")
            Dim patternId = Pattern("ダイソー便", 1000D)

            Dim viewModel = Import("AdobuteImporter", "adobute.xlsx")
            Assert.Equal(1, viewModel.Orders.Count)
            Generate(viewModel)
            Dim code = viewModel.Orders(0).Code
            Assert.Equal(clientId, CInt(OrderValue(code, "client_id")))
            Assert.Equal(clientId, CInt(OrderValue(code, "account_id")))
            Assert.Equal(patternId, CInt(OrderValue(code, "pattern_id")))
            Assert.Equal(New Date(2024, 4, 5), CDate(OrderValue(code, "account_date")))
            Assert.Equal("オリコン 3  ケース 5  午前指定", CStr(OrderValue(code, "denpyou_bikou")))
            Assert.Equal("アドテスト倉庫", PlaceName(code, 0))
            Assert.Equal("アドテスト納品先", PlaceName(code, 19))
            Assert.Equal(8000D, Price(code, Belmeren.dss.Business.PriceTypes.Basic))
        End Sub

        ''' <summary>Adobute's sheet with a row that lacks its store code: that row is left out, the others are read.</summary>
        <Fact>
        Public Sub AdobuteSheetLeavesOutARowWithoutItsStoreCode()
            Customer("AD000001", "アドテスト店")
            Customer("AD000002", "アドテスト納品先")
            Customer("DAISORDC", "アドテスト倉庫")
            Pattern("ダイソー便", 1000D)

            Dim viewModel = Import("AdobuteImporter", "adobute-nostore.xlsx")
            Assert.Empty(WpfStandIns.Shown)
            Assert.Equal({2}, viewModel.Orders.Select(Function(o) o.RowNumber))
        End Sub

        ''' <summary>
        ''' MileBex's book: only the sheets 名張, 三重 and ケミカル are read, each for its own client (by id); the
        ''' delivery place is typed on the row, its prefecture taken from the address. Paid in cash.
        ''' </summary>
        <Fact>
        Public Sub MileBexBookRegistersTheRowsOfItsClientsSheetsOnly()
            CustomerWithId(2, "名張テスト")
            CustomerWithId(4, "ケミカルテスト")

            Dim viewModel = Import("MileBexImporter", "milebex.xlsx")
            Assert.Equal({New Date(2024, 4, 9), New Date(2024, 4, 10)}, viewModel.Orders.Select(Function(o) o.AccountDate.Value))
            Generate(viewModel)
            Dim nabari = viewModel.Orders(0).Code
            Assert.Equal(2, CInt(OrderValue(nabari, "client_id")))
            Assert.Equal(CInt(Belmeren.dss.Business.PaymentWay.Cash), CInt(OrderValue(nabari, "shiharai_houhou_id")))
            Assert.Equal("M-9", CStr(OrderValue(nabari, "seikyuu_bikou")))
            Assert.Equal("鋼材 : 3 x 2" & vbCrLf & "要連絡", CStr(OrderValue(nabari, "denpyou_bikou")))
            Assert.Equal("名張テスト倉庫", PlaceName(nabari, 19))
            Assert.Equal(1500D, Price(nabari, Belmeren.dss.Business.PriceTypes.Basic))
            Assert.Equal(4, CInt(OrderValue(viewModel.Orders(1).Code, "client_id")))
        End Sub

        ''' <summary>A MileBex row whose delivery place has no name is read with the other rows, its place unnamed.</summary>
        <Fact>
        Public Sub MileBexRowWithoutAPlaceNameIsReadWithTheOthers()
            CustomerWithId(2, "名張テスト")
            CustomerWithId(4, "ケミカルテスト")

            Dim viewModel = Import("MileBexImporter", "milebex-noname.xlsx")
            Assert.Equal({"名張テスト倉庫", ""}, viewModel.Orders.Select(Function(o) o.Deliver.Name))
        End Sub

        ''' <summary>A Quaveto row with a prefecture the master doesn't know is told, and the window takes the next file.</summary>
        <Fact>
        Public Sub QuavetoRowWithAnUnknownPrefectureIsToldAndTheWindowStaysReady()
            Customer("QV000000", "取込請求先")
            Customer("QV000001", "取込依頼主", "QV000000")

            Dim viewModel = Import("QuavetoImporter", "quaveto-prefecture.xlsx")
            Assert.Equal({"伝票一括登録: 2行目、積込の都道府県「東京」が不正です。確認してください。"}, WpfStandIns.Shown)
            Assert.True(viewModel.ImportCommand.CanExecute)
        End Sub

        ''' <summary>A Quaveto row with a pattern name the master doesn't know is told and stops the reading, keeping the rows before it.</summary>
        <Fact>
        Public Sub QuavetoRowWithAnUnknownPatternIsToldKeepingTheRowsBefore()
            Customer("QV000000", "取込請求先")
            Customer("QV000001", "取込依頼主", "QV000000")
            Driver("QVD01", "取込ドライバー")
            Pattern("取込便", 12000D)

            Dim viewModel = Import("QuavetoImporter", "quaveto-pattern.xlsx")
            Assert.Equal({"伝票一括登録: 3行目、配送種別 未登録便 はマスタに存在しません。確認してください。"}, WpfStandIns.Shown)
            Assert.Equal({2}, viewModel.Orders.Select(Function(o) o.RowNumber))
            Assert.True(viewModel.ImportCommand.CanExecute)
        End Sub

        ''' <summary>
        ''' Dalvenex's sheet: header rows are skipped, load and unload times (AM, 早朝, a clock time) are added to the
        ''' dates, finished orders register with their driver; the first row with a bad value (here an unknown
        ''' prefecture) is told and ends the reading, keeping the orders before it.
        ''' </summary>
        <Fact>
        Public Sub DalvenexSheetStopsAtTheFirstBadRowKeepingTheOrdersBefore()
            Dim accountId = Customer("DV000000", "ダルテスト請求先")
            Dim clientId = Customer("DV000001", "ダルテスト荷主", "DV000000")
            Dim driverId = Driver("QVD01", "取込ドライバー")
            Pattern("取込便", 12000D)

            Dim viewModel = Import("DalvenexImporter", "dalvenex.xlsx")
            Assert.Equal({"伝票一括登録: 4行目、降ろしの都道府県「東京」が不正です。確認してください。"}, WpfStandIns.Shown)
            Assert.Equal({2, 3}, viewModel.Orders.Select(Function(o) o.RowNumber))
            Assert.Equal(New Date?(New Date(2024, 4, 11, 9, 0, 0)), viewModel.Orders(0).ReceiptScheduler.ScheduledDate)
            Assert.Equal(New Date?(New Date(2024, 4, 12, 15, 30, 0)), viewModel.Orders(0).DeliverScheduler.ScheduledDate)
            Assert.Equal(New Date?(New Date(2024, 4, 13, 6, 0, 0)), viewModel.Orders(1).ReceiptScheduler.ScheduledDate)

            WpfStandIns.ClearShown()
            Generate(viewModel)
            Dim code = viewModel.Orders(0).Code
            Assert.Equal(50, CInt(OrderValue(code, "denpyou_status")))
            Assert.Equal(clientId, CInt(OrderValue(code, "client_id")))
            Assert.Equal(accountId, CInt(OrderValue(code, "account_id")))
            Assert.Equal(New Date(2024, 4, 11), CDate(OrderValue(code, "account_date")))
            Assert.Equal("大宮倉庫", PlaceName(code, 0))
            Assert.Equal("有明センター", PlaceName(code, 19))
            Assert.Equal(Tuple.Create(driverId, 30000D), OrderDriver(code))
            Assert.Equal(30000D, Price(code, Belmeren.dss.Business.PriceTypes.Basic))
            Assert.Null(OrderDriver(viewModel.Orders(1).Code))
        End Sub

        ''' <summary>
        ''' CalveBex's sheet: every row for the fixed client 00000001 billed to 00000003, loaded at the place coded on
        ''' the row; a delivery code not in the master gives a place from the row's company, prefecture and remark.
        ''' </summary>
        <Fact>
        Public Sub CalveBexSheetRegistersForTheFixedClientWithAPlaceMadeFromTheRow()
            Dim clientId = Customer("00000001", "カルテスト依頼主")
            Dim accountId = Customer("00000003", "カルテスト請求先")
            Customer("CB000002", "カルテスト積込先")

            Dim viewModel = Import("CalveBexImporter", "calvebex.xlsx")
            Assert.Equal(1, viewModel.Orders.Count)
            Generate(viewModel)
            Dim code = viewModel.Orders(0).Code
            Assert.Equal(clientId, CInt(OrderValue(code, "client_id")))
            Assert.Equal(accountId, CInt(OrderValue(code, "account_id")))
            Assert.Equal("部品 : 10ケース", CStr(OrderValue(code, "denpyou_bikou")))
            Assert.Equal("カルテスト積込先", PlaceName(code, 0))
            Assert.Equal("栄テスト商会", PlaceName(code, 19))
            Assert.Equal("名古屋市中区栄1-1", CStr(Scalar("select k.juusho3 from d_denpyou d inner join d_denpyou_kokyaku dk on dk.denpyou_id = d.id inner join m_kokyaku k on k.id = dk.kokyaku_id where d.denpyou_code = @p0 and dk.order_no = 19", code)))
        End Sub

    End Class

End Namespace

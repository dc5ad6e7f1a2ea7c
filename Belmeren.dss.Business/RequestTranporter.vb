Imports System.Collections.ObjectModel
Imports System.Reflection
Imports System.Text
Imports Livet
Imports MySql.Data.MySqlClient
Imports Belmeren.Database

'''<summary>運送依頼書データクラス</summary>
Public Class RequestTranporter
    Inherits NotificationObject

#Region " Properties "

    ''' <summary>
    ''' String properties return "" while the field is Nothing, so Update never binds Nothing
    ''' for them. Setters raise PropertyChanged only when Object.Equals sees a change, and
    ''' Nothing and "" count as different.
    ''' </summary>
    Private _CargoText As String

    ''' <summary>
    ''' Every string property in this class follows the same pattern. Readers get text without
    ''' needing a null check, and this matters where SetOrderData appends to CarNumber and where
    ''' Update binds each value as a parameter.
    ''' </summary>
    Public Property CargoText As String
        Get
            If _CargoText Is Nothing Then
                Return ""
            Else
                Return _CargoText
            End If
        End Get
        Set(value As String)
            ' Object.Equals on two strings ends up in String.Equals, which compares ordinally and
            ' is case-sensitive. So replacing "abc" with "ABC" counts as a change and raises a
            ' notification.
            If Equals(_CargoText, value) = False Then
                _CargoText = value
                RaisePropertyChanged()
            End If
        End Set
    End Property

    Private _CarNumber As String

    ''' <summary>
    ''' CarNumber is filled verbatim from the car_number column by Create. SetOrderData instead
    ''' rebuilds it from the order's 車両番号 and 荷台番号 fields.
    ''' </summary>
    Public Property CarNumber As String
        Get
            If _CarNumber Is Nothing Then
                Return ""
            Else
                Return _CarNumber
            End If
        End Get
        Set(value As String)
            ' VB's <> treats Nothing and "" as equal, so setting "" over Nothing raises no
            ' notification here.
            If _CarNumber <> value Then
                _CarNumber = value
                RaisePropertyChanged()
            End If
        End Set
    End Property

    Private _DeliverAppoint As String

    ''' <summary>
    ''' DeliverAppoint holds the time of day followed by the 配送指定 text when SetOrderData fills it.
    ''' Create loads the saved text as it is, without parsing it.
    ''' </summary>
    Public Property DeliverAppoint As String
        Get
            If _DeliverAppoint Is Nothing Then
                Return ""
            Else
                Return _DeliverAppoint
            End If
        End Get
        Set(value As String)
            ' This setter raises PropertyChanged on every set, even when the value is
            ' unchanged.
            _DeliverAppoint = value
            RaisePropertyChanged()
        End Set
    End Property

    ''' <summary>
    ''' As a value type, this field starts as DateTime.MinValue until a setter assigns something
    ''' else.
    ''' </summary>
    Private _DeliverDate As DateTime

    Public Property DeliverDate As DateTime
        Get
            Return _DeliverDate
        End Get
        Set(value As DateTime)
            ' DateTime inequality compares only the tick count and ignores Kind. A local and a UTC
            ' value with the same ticks therefore raise no notification.
            If _DeliverDate <> value Then
                _DeliverDate = value
                RaisePropertyChanged()
            End If
        End Set
    End Property

    Private _DeliverNote As String

    ''' <summary>
    ''' DeliverNote is read from the deliver_note column by Create and from the order's 荷届先備考 by
    ''' SetOrderData.
    ''' </summary>
    Public Property DeliverNote As String
        Get
            If _DeliverNote Is Nothing Then
                Return ""
            Else
                Return _DeliverNote
            End If
        End Get
        Set(value As String)
            If Equals(_DeliverNote, value) = False Then
                _DeliverNote = value
                RaisePropertyChanged()
            End If
        End Set
    End Property

    Private _DriverInfo As String

    ''' <summary>
    ''' DriverInfo is normally filled by SetDriverData, which stores the multi-line driver block.
    ''' Create loads the saved block from driver_info.
    ''' </summary>
    Public Property DriverInfo As String
        Get
            If _DriverInfo Is Nothing Then
                Return ""
            Else
                Return _DriverInfo
            End If
        End Get
        Set(value As String)
            If Equals(_DriverInfo, value) = False Then
                _DriverInfo = value
                RaisePropertyChanged()
            End If
        End Set
    End Property

    Private _IssueDate As DateTime

    ''' <summary>
    ''' SetOrderData assigns Date.Today here. Date.Today has a zero time part, so the stored value
    ''' is midnight of the current local day.
    ''' </summary>
    Public Property IssueDate As DateTime
        Get
            Return _IssueDate
        End Get
        Set(value As DateTime)
            ' Assigning the same day again, as happens on the nested SetOrderData pass, raises no
            ' second notification.
            If _IssueDate <> value Then
                _IssueDate = value
                RaisePropertyChanged()
            End If
        End Set
    End Property

    Private _MaterialText As String

    Public Property MaterialText As String
        Get
            If _MaterialText Is Nothing Then
                Return ""
            Else
                Return _MaterialText
            End If
        End Get
        Set(value As String)
            If Equals(_MaterialText, value) = False Then
                _MaterialText = value
                RaisePropertyChanged()
            End If
        End Set
    End Property

    Private _Number As String

    ''' <summary>
    ''' Number is loaded by Create and saved by Update, but SetOrderData never touches it. Reloading
    ''' an order therefore keeps whatever number was set before.
    ''' </summary>
    Public Property Number As String
        Get
            If _Number Is Nothing Then
                Return ""
            Else
                Return _Number
            End If
        End Get
        Set(value As String)
            If Equals(_Number, value) = False Then
                _Number = value
                RaisePropertyChanged()
            End If
        End Set
    End Property

    ''' <summary>
    ''' OrderId is the key for both the select in Create and the insert in Update. Left at its
    ''' default of 0, Update writes the row under denpyou_id 0.
    ''' </summary>
    Private _OrderId As Integer

    Public Property OrderId As Integer
        Get
            Return _OrderId
        End Get
        Set(value As Integer)
            ' Changing the id reloads order data through SetOrderData. That overwrites
            ' CarNumber, IssueDate, both dates, both appoint texts and the notes. The equality
            ' check stops the assignment inside SetOrderData from recursing.
            If _OrderId <> value Then
                _OrderId = value
                RaisePropertyChanged()
                ' The notification fires before SetOrderData runs. Listeners therefore see the new
                ' id while the other properties still hold the previous order's values, and each
                ' reloaded property then raises its own notification.
                SetOrderData(_OrderId)
            End If
        End Set
    End Property

    Private _OrderNote As String

    ''' <summary>
    ''' OrderNote receives the order's 伝票備考 in SetOrderData and maps to the order_note column.
    ''' </summary>
    Public Property OrderNote As String
        Get
            If _OrderNote Is Nothing Then
                Return ""
            Else
                Return _OrderNote
            End If
        End Get
        Set(value As String)
            If Equals(_OrderNote, value) = False Then
                _OrderNote = value
                RaisePropertyChanged()
            End If
        End Set
    End Property

    Private _PackingText As String

    Public Property PackingText As String
        Get
            If _PackingText Is Nothing Then
                Return ""
            Else
                Return _PackingText
            End If
        End Get
        Set(value As String)
            If Equals(_PackingText, value) = False Then
                _PackingText = value
                RaisePropertyChanged()
            End If
        End Set
    End Property

    Private _ReceiptAppoint As String

    ''' <summary>
    ''' ReceiptAppoint is built like DeliverAppoint, with the pickup time as "HH:mm" followed by
    ''' 引取指定.
    ''' </summary>
    Public Property ReceiptAppoint As String
        Get
            If _ReceiptAppoint Is Nothing Then
                Return ""
            Else
                Return _ReceiptAppoint
            End If
        End Get
        Set(value As String)
            ' Like DeliverAppoint, this raises PropertyChanged on every set.
            _ReceiptAppoint = value
            RaisePropertyChanged()
        End Set
    End Property

    Private _ReceiptDate As DateTime

    ''' <summary>
    ''' ReceiptDate comes from 引取予定日時 in SetOrderData, or from the receipt_date column in Create.
    ''' </summary>
    Public Property ReceiptDate As DateTime
        Get
            Return _ReceiptDate
        End Get
        Set(value As DateTime)
            If _ReceiptDate <> value Then
                _ReceiptDate = value
                RaisePropertyChanged()
            End If
        End Set
    End Property

    Private _ReceiptNote As String

    Public Property ReceiptNote As String
        Get
            If _ReceiptNote Is Nothing Then
                Return ""
            Else
                Return _ReceiptNote
            End If
        End Get
        Set(value As String)
            If Equals(_ReceiptNote, value) = False Then
                _ReceiptNote = value
                RaisePropertyChanged()
            End If
        End Set
    End Property

    Private _ReportTitle As String

    Public Property ReportTitle As String
        Get
            If _ReportTitle Is Nothing Then
                Return ""
            Else
                Return _ReportTitle
            End If
        End Get
        Set(value As String)
            If Equals(_ReportTitle, value) = False Then
                _ReportTitle = value
                RaisePropertyChanged()
            End If
        End Set
    End Property

    Private _Sender As String

    ''' <summary>
    ''' Sender maps to the sender_info column in both Create and Update, not to a column named after
    ''' the property.
    ''' </summary>
    Public Property Sender As String
        Get
            If _Sender Is Nothing Then
                Return ""
            Else
                Return _Sender
            End If
        End Get
        Set(value As String)
            If Equals(_Sender, value) = False Then
                _Sender = value
                RaisePropertyChanged()
            End If
        End Set
    End Property

    Private _SizeText As String

    ''' <summary>
    ''' SizeText is stored in the size_weight column.
    ''' </summary>
    Public Property SizeText As String
        Get
            If _SizeText Is Nothing Then
                Return ""
            Else
                Return _SizeText
            End If
        End Get
        Set(value As String)
            If Equals(_SizeText, value) = False Then
                _SizeText = value
                RaisePropertyChanged()
            End If
        End Set
    End Property

    Private _VehicleCountText As String

    ''' <summary>
    ''' VehicleCountText is kept as free text in the vehicle_count column rather than as a number.
    ''' Create coalesces a NULL count to "".
    ''' </summary>
    Public Property VehicleCountText As String
        Get
            If _VehicleCountText Is Nothing Then
                Return ""
            Else
                Return _VehicleCountText
            End If
        End Get
        Set(value As String)
            If Equals(_VehicleCountText, value) = False Then
                _VehicleCountText = value
                RaisePropertyChanged()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Unlike the text properties, Vehicles has no "" style fallback. It returns Nothing until
    ''' assigned, and neither Create nor Update reads or writes it.
    ''' </summary>
    Private _Vehicles As IEnumerable(Of Material)

    Public Property Vehicles As IEnumerable(Of Material)
        Get
            Return _Vehicles
        End Get
        Set(value As IEnumerable(Of Material))
            ' For a collection type that does not override Equals, this compares references. A new
            ' collection holding the same items still counts as a change and raises a
            ' notification.
            If Not Equals(_Vehicles, value) Then
                _Vehicles = value
                RaisePropertyChanged()
            End If
        End Set
    End Property

    Private _VehicleText As String

    ''' <summary>
    ''' VehicleText maps to the vehicle column.
    ''' </summary>
    Public Property VehicleText As String
        Get
            If _VehicleText Is Nothing Then
                Return ""
            Else
                Return _VehicleText
            End If
        End Get
        Set(value As String)
            If Equals(_VehicleText, value) = False Then
                _VehicleText = value
                RaisePropertyChanged()
            End If
        End Set
    End Property
#End Region

#Region " Methods "
    ''' <summary>
    ''' Loads the saved request form for one order. Returns Nothing when no row exists for that
    ''' id.
    ''' </summary>
    Public Shared Function Create(orderId As Integer) As RequestTranporter
        ' Nothing stays the answer unless the query returns a row.
        Dim result As RequestTranporter = Nothing

        'SQL文作成
        Dim sb As New StringBuilder()
        ' The helper writes into sb before the select text is appended, so whatever it adds comes
        ' first in the command text.
        DbModule.SetMethodAndDatabaseName(sb, MethodInfo.GetCurrentMethod)
        sb.AppendLine("select ")
        sb.AppendLine("	drt.denpyou_id, ")
        ' Each text column is coalesced to '' in SQL. The date columns are not, so a NULL date
        ' reaches ToDateTime as DBNull, and what it yields then is up to that extension.
        sb.AppendLine("	coalesce(drt.number, '') as number, ")
        sb.AppendLine("	drt.issue_date, ")
        sb.AppendLine("	coalesce(drt.driver_info, '') as driver_info, ")
        sb.AppendLine("	coalesce(drt.sender_info, '') as sender_info, ")
        sb.AppendLine("	coalesce(drt.report_title, '') as report_title, ")
        sb.AppendLine("	coalesce(drt.car_number, '') as car_number, ")
        sb.AppendLine("	coalesce(drt.vehicle, '') as vehicle, ")
        sb.AppendLine("	coalesce(drt.vehicle_count, '') as vehicle_count, ")
        sb.AppendLine("	coalesce(drt.cargo, '') as cargo, ")
        sb.AppendLine("	coalesce(drt.packing, '') as packing, ")
        sb.AppendLine("	coalesce(drt.material, '') as material, ")
        sb.AppendLine("	coalesce(drt.size_weight, '') as size_weight, ")
        sb.AppendLine("	drt.receipt_date, ")
        sb.AppendLine("	coalesce(drt.receipt_appoint, '') as receipt_appoint, ")
        sb.AppendLine("	coalesce(drt.receipt_note, '') as receipt_note, ")
        sb.AppendLine("	drt.deliver_date, ")
        sb.AppendLine("	coalesce(drt.deliver_appoint, '') as deliver_appoint, ")
        sb.AppendLine("	coalesce(drt.deliver_note, '') as deliver_note, ")
        sb.AppendLine("	coalesce(drt.order_note, '') as order_note ")
        sb.AppendLine("from d_denpyou_request_transport drt ")
        sb.AppendLine("where ")
        ' The id reaches the query only as the @denpyou_id parameter and never as concatenated
        ' text.
        sb.AppendLine("	drt.denpyou_id = @denpyou_id; ")

        Dim dt As DataTable = Nothing

        Using cmd As New MySqlCommand(sb.ToString)
            ' AddWithValue infers the parameter type from the Integer argument.
            cmd.Parameters.AddWithValue("@denpyou_id", orderId)
            ' The facade is disposed before dt is read. Both Using blocks also dispose their
            ' objects when GetDataTable throws, and the exception then propagates to the caller.
            Using facade As MySqlFacade = MySqlFacade.Create(ConnectionInfo.ConnectionString)
                dt = facade.GetDataTable(cmd)
            End Using
        End Using

        ' If dt were Nothing, the lifted comparison yields Nothing, which If treats as False,
        ' so result stays Nothing.
        If dt?.Rows.Count <> 0 Then
            ' Only the first row is copied. Any further rows with the same denpyou_id would be
            ' ignored.
            Dim dr As DataRow = dt?.Rows(0)
            ' The id goes into the field, not through OrderId, whose setter would reload the
            ' order's data (SetOrderData) over the saved values.
            result = New RequestTranporter With {
                .CargoText = CType(dr("cargo").ToString(), String), '貨物欄
                .CarNumber = CType(dr("car_number").ToString(), String),
                .DeliverAppoint = CType(dr("deliver_appoint").ToString(), String),
                .DeliverDate = CType(dr, DataRow).ToDateTime("deliver_date"),       '配送日時
                .DeliverNote = CType(dr("deliver_note").ToString(), String),
                .DriverInfo = CType(dr("driver_info").ToString(), String),
                .IssueDate = CType(dr, DataRow).ToDateTime("issue_date"),          '発行日付
                .MaterialText = CType(dr("material").ToString(), String),
                .Number = CType(dr("number").ToString(), String),
                ._OrderId = CType(dr, DataRow).ToInt32("denpyou_id"),
                .OrderNote = CType(dr("order_note").ToString(), String),
                .PackingText = CType(dr("packing").ToString(), String),
                .ReceiptAppoint = CType(dr("receipt_appoint").ToString(), String),
                .ReceiptDate = CType(dr, DataRow).ToDateTime("receipt_date"),          '引取日時
                .ReceiptNote = CType(dr("receipt_note").ToString(), String),
                .ReportTitle = CType(dr("report_title").ToString(), String),
                .SizeText = CType(dr("size_weight").ToString(), String),
                .Sender = CType(dr("sender_info").ToString(), String),
                .VehicleCountText = CType(dr("vehicle_count").ToString(), String),
                .VehicleText = CType(dr("vehicle").ToString(), String)
            }
        End If
        ' Reset clears the table only after every value has been copied. The strings and DateTimes
        ' already in result are unaffected.
        If dt IsNot Nothing Then
            dt.Reset()
        End If
        Return result
    End Function

    ''' <summary>
    ''' Builds a three-line driver block, "name 様", "TEL …" and "FAX …", separated by CR LF. An
    ''' id of 0 clears the block instead of looking up a driver.
    ''' </summary>
    Public Sub SetDriverData(driverId As Integer)
        ' With 0 the block is emptied and Driver.Create is never called.
        If driverId = 0 Then
            DriverInfo = ""
            Return
        End If
        ' The driver's Name, Telephone and Fax are used as returned. A Nothing value appears as an
        ' empty spot in the interpolated text, for example "TEL " with no number.
        Dim driver As Driver = Driver.Create(driverId)
        ' With Telephone "012" and Fax "034", the second and third lines become "TEL 012" and "FAX
        ' 034" after the "様" line.
        DriverInfo = $"{driver.Name} 様" & vbNewLine & $"TEL {driver.Telephone}" & vbNewLine & $"FAX {driver.Fax}"
    End Sub

    ''' <summary>
    ''' 伝票明細に関連したデータをセットするルーチン
    ''' </summary>
    ''' <param name="orderId">伝票ID</param>
    Public Sub SetOrderData(orderId As Integer)
        ' Only the first row found is used. When nothing is found, no property changes.
        Dim searcher As New OrderSearcher With {.OrderId = orderId}
        ' Whatever OrderSearcher matches for the id lands in this collection. Its filtering is not
        ' done here.
        Dim data As ObservableCollection(Of OrderRow) = searcher.GetCollection()
        ' An empty result leaves every property as it was, including OrderId when the call came
        ' from outside the setter.
        If data.Any Then
            Dim srcOrderRow As OrderRow = data.First
            ' When this method is called directly with a new id, this assignment runs the
            ' setter, which calls this method once more before continuing. The second pass
            ' sets the same values.
            Me.OrderId = orderId
            ' Whenever order data is found, the issue date becomes today and replaces any
            ' saved one.
            IssueDate = Date.Today
            CarNumber = If(String.IsNullOrEmpty(srcOrderRow.車両番号), "", $"車両: {srcOrderRow.車両番号}")
            ' This reads the getter, which returns "" for Nothing, so the check sees the text just
            ' assigned.
            If Not String.IsNullOrEmpty(CarNumber) Then
                CarNumber &= "　　"

            End If
            ' Each += step goes through the setter and may raise its own notification, so
            ' listeners can see the intermediate values.
            CarNumber &= If(String.IsNullOrEmpty(srcOrderRow.荷台番号), "", $"荷台: {srcOrderRow.荷台番号}")
            ' Trim removes the two full-width spaces left when 荷台番号 is empty, because
            ' String.Trim counts U+3000 as white space.
            CarNumber = CarNumber?.Trim

            ' A missing date becomes DateTime.MinValue, and the appoint text then starts with
            ' "00:00".
            DeliverDate = srcOrderRow.配送予定日時.GetValueOrDefault
            ' "HH:mm" is 24-hour, so 14:30 gives "14:30 " followed by 配送指定. A Nothing 配送指定
            ' leaves just "14:30 ".
            DeliverAppoint = srcOrderRow.配送予定日時.GetValueOrDefault.ToString("HH:mm") & " " & srcOrderRow.配送指定
            ' A Nothing 荷届先備考 is stored as Nothing but read back as "". If the old value was "",
            ' Object.Equals still sees a change and notifies.
            DeliverNote = srcOrderRow.荷届先備考

            OrderNote = srcOrderRow.伝票備考

            ' As with DeliverDate, a missing pickup time becomes DateTime.MinValue, and the
            ' appoint text then starts with "00:00".
            ReceiptDate = srcOrderRow.引取予定日時.GetValueOrDefault
            ReceiptAppoint = srcOrderRow.引取予定日時.GetValueOrDefault.ToString("HH:mm") & " " & srcOrderRow.引取指定
            ReceiptNote = srcOrderRow.荷受先備考
        End If
        Return
    End Sub

    ''' <summary>
    ''' Saves the form for OrderId. It inserts a row or, when the insert hits an existing
    ''' primary or unique key, overwrites every column with the current values. Returns True
    ''' only after the commit succeeds.
    ''' </summary>
    Public Function Update() As Boolean
        ' False stays the answer when the command fails and is rolled back.
        Dim result As Boolean = False
        Dim sb As StringBuilder = New StringBuilder()
        ' The helper writes its text first, then the insert statement is appended to the same
        ' builder.
        DbModule.SetMethodAndDatabaseName(sb, MethodInfo.GetCurrentMethod)
        sb.AppendLine("insert into d_denpyou_request_transport ( ")
        sb.AppendLine("	denpyou_id,  ")
        sb.AppendLine("	number, ")
        sb.AppendLine("	issue_date, ")
        sb.AppendLine("	driver_info, ")
        sb.AppendLine("	sender_info, ")
        sb.AppendLine("	report_title, ")
        sb.AppendLine("	car_number, ")
        sb.AppendLine("	vehicle, ")
        sb.AppendLine("	vehicle_count, ")
        sb.AppendLine("	cargo, ")
        sb.AppendLine("	packing, ")
        sb.AppendLine("	material, ")
        sb.AppendLine("	size_weight, ")
        sb.AppendLine("	receipt_date, ")
        sb.AppendLine("	receipt_appoint, ")
        sb.AppendLine("	receipt_note, ")
        sb.AppendLine("	deliver_date, ")
        sb.AppendLine("	deliver_appoint, ")
        sb.AppendLine("	deliver_note, ")
        sb.AppendLine("	order_note ")
        sb.AppendLine(") ")
        sb.AppendLine("values ( ")
        sb.AppendLine("	@denpyou_id,  ")
        sb.AppendLine("	@number, ")
        sb.AppendLine("	@issue_date, ")
        sb.AppendLine("	@driver_info, ")
        sb.AppendLine("	@sender_info, ")
        sb.AppendLine("	@report_title, ")
        sb.AppendLine("	@car_number, ")
        sb.AppendLine("	@vehicle, ")
        sb.AppendLine("	@vehicle_count, ")
        sb.AppendLine("	@cargo, ")
        sb.AppendLine("	@packing, ")
        sb.AppendLine("	@material, ")
        sb.AppendLine("	@size_weight, ")
        sb.AppendLine("	@receipt_date, ")
        sb.AppendLine("	@receipt_appoint, ")
        sb.AppendLine("	@receipt_note, ")
        sb.AppendLine("	@deliver_date, ")
        sb.AppendLine("	@deliver_appoint, ")
        sb.AppendLine("	@deliver_note, ")
        sb.AppendLine("	@order_note")
        sb.AppendLine(") ")
        sb.AppendLine("on duplicate key update ")
        ' Assigning denpyou_id its own value leaves the key unchanged. The remaining assignments
        ' overwrite the stored columns with the values bound below.
        sb.AppendLine("	denpyou_id = @denpyou_id,  ")
        sb.AppendLine("	number = @number, ")
        sb.AppendLine("	issue_date = @issue_date, ")
        sb.AppendLine("	driver_info = @driver_info, ")
        sb.AppendLine("	sender_info = @sender_info, ")
        sb.AppendLine("	report_title = @report_title, ")
        sb.AppendLine("	car_number = @car_number, ")
        sb.AppendLine("	vehicle = @vehicle, ")
        sb.AppendLine("	vehicle_count = @vehicle_count, ")
        sb.AppendLine("	cargo = @cargo, ")
        sb.AppendLine("	packing = @packing, ")
        sb.AppendLine("	material = @material, ")
        sb.AppendLine("	size_weight = @size_weight, ")
        sb.AppendLine("	receipt_date = @receipt_date, ")
        sb.AppendLine("	receipt_appoint = @receipt_appoint, ")
        sb.AppendLine("	receipt_note = @receipt_note, ")
        sb.AppendLine("	deliver_date = @deliver_date, ")
        sb.AppendLine("	deliver_appoint = @deliver_appoint, ")
        sb.AppendLine("	deliver_note = @deliver_note, ")
        sb.AppendLine("	order_note = @order_note;")

        Using cmd As New MySqlCommand(sb.ToString())
            ' Parameter types are inferred from the property types: Integer for the id, String for
            ' the text and DateTime for the three dates.
            cmd.Parameters.AddWithValue("@denpyou_id", OrderId)
            cmd.Parameters.AddWithValue("@number", Number)
            ' DateTime properties are sent as they are, so an unset date goes out as
            ' DateTime.MinValue.
            cmd.Parameters.AddWithValue("@issue_date", IssueDate)
            ' The string properties never return Nothing, so every text parameter is bound as a
            ' string, and an unset one goes out as "".
            cmd.Parameters.AddWithValue("@driver_info", DriverInfo)
            cmd.Parameters.AddWithValue("@sender_info", Sender)
            cmd.Parameters.AddWithValue("@report_title", ReportTitle)
            cmd.Parameters.AddWithValue("@car_number", CarNumber)
            cmd.Parameters.AddWithValue("@vehicle", VehicleText)
            cmd.Parameters.AddWithValue("@vehicle_count", VehicleCountText)
            cmd.Parameters.AddWithValue("@cargo", CargoText)
            cmd.Parameters.AddWithValue("@packing", PackingText)
            cmd.Parameters.AddWithValue("@material", MaterialText)
            cmd.Parameters.AddWithValue("@size_weight", SizeText)
            cmd.Parameters.AddWithValue("@receipt_date", ReceiptDate)
            cmd.Parameters.AddWithValue("@receipt_appoint", ReceiptAppoint)
            cmd.Parameters.AddWithValue("@receipt_note", ReceiptNote)
            cmd.Parameters.AddWithValue("@deliver_date", DeliverDate)
            cmd.Parameters.AddWithValue("@deliver_appoint", DeliverAppoint)
            cmd.Parameters.AddWithValue("@deliver_note", DeliverNote)
            cmd.Parameters.AddWithValue("@order_note", OrderNote)
            ' An exception from creating the facade propagates to the caller. An exception
            ' inside the Try is rolled back and reported only as a False return.
            Using facade As MySqlFacade = MySqlFacade.Create(ConnectionInfo.ConnectionString)
                Try
                    ' The insert-or-update runs as a single statement inside its own transaction.
                    ' The commit makes it visible, and only then is result set.
                    facade.BeginTransaction(IsolationLevel.RepeatableRead)
                    facade.ExecuteNonQuery(cmd)
                    facade.Commit()
                    result = True
                Catch ex As Exception
                    ' Rollback runs inside the Catch. An exception thrown by Rollback itself
                    ' leaves the method and is not turned into False.
                    facade.Rollback()
                End Try
            End Using
        End Using
        ' True means the row for OrderId now holds exactly the values bound above.
        Return result
    End Function
#End Region

End Class

''' <summary>
''' A plain holder of customer fields with no change notification and no "" substitution. Its string
''' properties return Nothing until assigned, unlike those of RequestTranporter.
''' </summary>
Public Class LightweightCustomer

#Region " Properties "

    Private _Address As String

    Public Property Address As String
        Get
            Return _Address
        End Get
        Set(ByVal value As String)
            _Address = value
        End Set
    End Property

    Private _Name As String

    Public Property Name As String
        Get
            Return _Name
        End Get
        Set(ByVal value As String)
            _Name = value
        End Set
    End Property

    Private _OrderNo As Integer

    ''' <summary>
    ''' OrderNo is an Integer and reads 0 until set.
    ''' </summary>
    Public Property OrderNo As Integer
        Get
            Return _OrderNo
        End Get
        Set(ByVal value As Integer)
            _OrderNo = value
        End Set
    End Property

    Private _Person As String

    Public Property Person As String
        Get
            Return _Person
        End Get
        Set(ByVal value As String)
            _Person = value
        End Set
    End Property

    Private _StopAtType As StopAtType

    ''' <summary>
    ''' The property shares its name with its type, so inside this class the name StopAtType can
    ''' refer to either one.
    ''' </summary>
    Public Property StopAtType As StopAtType
        Get
            Return _StopAtType
        End Get
        Set(ByVal value As StopAtType)
            _StopAtType = value
        End Set
    End Property

    Private _Telephone As String

    Public Property Telephone As String
        Get
            Return _Telephone
        End Get
        Set(ByVal value As String)
            _Telephone = value
        End Set
    End Property

#End Region

End Class

''' <summary>
''' A plain holder of a Caption and Value pair plus an IsLine flag. It has no change notification,
''' and its strings read as Nothing until assigned.
''' </summary>
Public Class Detail

#Region " Properties "

    Private _Caption As String

    Public Property Caption As String
        Get
            Return _Caption
        End Get
        Set(ByVal value As String)
            _Caption = value
        End Set
    End Property

    Private _IsLine As Boolean

    ''' <summary>
    ''' IsLine is a Boolean and stays False unless set.
    ''' </summary>
    Public Property IsLine As Boolean
        Get
            Return _IsLine
        End Get
        Set(ByVal value As Boolean)
            _IsLine = value
        End Set
    End Property

    Private _Value As String

    Public Property Value As String
        Get
            Return _Value
        End Get
        Set(ByVal value As String)
            _Value = value
        End Set
    End Property

#End Region

End Class

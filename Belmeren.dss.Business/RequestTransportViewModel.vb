Imports System.Collections.ObjectModel
Imports Livet.Commands
Imports Belmeren.Mivetia.Reports
Imports Belmeren.Mivetia.Windows

''' <summary>
''' 依頼送り状 (配車指示書) の画面 (RequestTransportWindow) のビューモデルです。伝票 (OrderId) を渡されると
''' 保存済みの依頼送り状を、なければ伝票とドライバーから作った依頼送り状 (RequestTranporter) を編集し、
''' 印刷 (プレビュー) と保存をします。登録前の伝票では開く画面が RequestTranporter と荷受・荷届を渡します。
''' </summary>
Public NotInheritable Class RequestTransportViewModel
    Inherits BaseViewModel

#Region "プロパティ"

    ''' <summary>
    ''' Backing store for the order id; 0 means no order is loaded.
    ''' </summary>
    Private _OrderId As Integer

    ''' <summary>
    ''' 伝票 ID。設定すると伝票の依頼送り状と荷受先・荷届先を読み込みます。
    ''' </summary>
    Public Property OrderId As Integer
        Get
            Return _OrderId
        End Get
        Set(value As Integer)
            ' Assigning the same id returns early, so the request being edited is not rebuilt and
            ' its unsaved edits are not replaced.
            If _OrderId = value Then Return
            _OrderId = value
            RaisePropertyChanged("OrderId")
            ' An id of 0 is announced but loads nothing, so the previous request, dates and stops
            ' stay as they were.
            If value = 0 Then Return

            ' Create returns a request already saved for the order; Nothing means none exists yet,
            ' and a fresh one is built below.
            Dim transporter = RequestTranporter.Create(value)
            If transporter Is Nothing Then
                ' Setting the order id reads the order's data (SetOrderData) into the new request.
                transporter = New RequestTranporter With {.ReportTitle = "配車指示書", .Sender = If(OperatorInfo Is Nothing, "", OperatorInfo.Sender), .IssueDate = Date.Today}
                transporter.OrderId = value
            End If
            RequestTranporter = transporter
            ' The loading and delivery dates are copied into nullable screen properties. They go
            ' back into the request only in CreateReport and Update.
            ReceiptDate = transporter.ReceiptDate
            DeliverDate = transporter.DeliverDate
            ' One customer list is split in two: every stop type other than Deliver goes to
            ' Receipts and Deliver stops go to Delivers, so each customer lands in exactly one
            ' list.
            Dim customers = LightweightCustomers.Create(value)
            Receipts = customers.Where(Function(c) c.StopAtType <> StopAtType.Deliver).ToList()
            Delivers = customers.Where(Function(c) c.StopAtType = StopAtType.Deliver).ToList()
        End Set
    End Property

    Private _DriverId As Integer

    ''' <summary>
    ''' ドライバー ID。設定すると依頼送り状のドライバー欄をそのドライバーにします (0 は空欄)。
    ''' </summary>
    Public Property DriverId As Integer
        Get
            Return _DriverId
        End Get
        Set(value As Integer)
            ' There is no equality check here, unlike the other setters, so assigning the same id
            ' again reapplies that driver's data to the request.
            _DriverId = value
            RaisePropertyChanged("DriverId")
            ' SetDriverData changes the request in place and its reference stays the same, so
            ' raising RequestTranporter makes bound fields read it again.
            If RequestTranporter IsNot Nothing Then
                RequestTranporter.SetDriverData(value)
                RaisePropertyChanged("RequestTranporter")
            End If
        End Set
    End Property

    ''' <summary>
    ''' A default request exists before any order is set, so bindings and CanPrint have an object
    ''' from the start.
    ''' </summary>
    Private _RequestTranporter As RequestTranporter = New RequestTranporter With {.IssueDate = Date.Today, .ReportTitle = "配車指示書"}

    ''' <summary>
    ''' 編集する依頼送り状。
    ''' </summary>
    Public Property RequestTranporter As RequestTranporter
        Get
            Return _RequestTranporter
        End Get
        Set(value As RequestTranporter)
            ' Assigning the same request is ignored, so it raises no change notice and no command
            ' refresh.
            If Object.Equals(_RequestTranporter, value) Then Return
            _RequestTranporter = value
            RaisePropertyChanged("RequestTranporter")
            ' Printing depends on having a request, so the print button state is refreshed
            ' whenever the request is replaced.
            PrintCommand.RaiseCanExecuteChanged()
        End Set
    End Property

    Private _ReceiptDate As DateTime?

    ''' <summary>
    ''' 積込日。
    ''' </summary>
    Public Property ReceiptDate As DateTime?
        Get
            Return _ReceiptDate
        End Get
        Set(value As DateTime?)
            If Nullable.Equals(_ReceiptDate, value) Then Return
            _ReceiptDate = value
            RaisePropertyChanged("ReceiptDate")
        End Set
    End Property

    Private _DeliverDate As DateTime?

    ''' <summary>
    ''' 納入日。
    ''' </summary>
    Public Property DeliverDate As DateTime?
        Get
            Return _DeliverDate
        End Get
        Set(value As DateTime?)
            If Nullable.Equals(_DeliverDate, value) Then Return
            _DeliverDate = value
            RaisePropertyChanged("DeliverDate")
        End Set
    End Property

    Private _Receipts As IEnumerable(Of LightweightCustomer) = New List(Of LightweightCustomer)

    ''' <summary>
    ''' 積地 (荷受先と荷受の立寄先)。
    ''' </summary>
    Public Property Receipts As IEnumerable(Of LightweightCustomer)
        Get
            Return _Receipts
        End Get
        Set(value As IEnumerable(Of LightweightCustomer))
            ' Nothing becomes an empty list, so CreateReport always hands CreateDetails a
            ' sequence.
            _Receipts = If(value, New List(Of LightweightCustomer))
            RaisePropertyChanged("Receipts")
        End Set
    End Property

    Private _Delivers As IEnumerable(Of LightweightCustomer) = New List(Of LightweightCustomer)

    ''' <summary>
    ''' 納入場所 (荷届先と荷届の立寄先)。
    ''' </summary>
    Public Property Delivers As IEnumerable(Of LightweightCustomer)
        Get
            Return _Delivers
        End Get
        Set(value As IEnumerable(Of LightweightCustomer))
            ' Same rule as Receipts: Nothing is stored as an empty list.
            _Delivers = If(value, New List(Of LightweightCustomer))
            RaisePropertyChanged("Delivers")
        End Set
    End Property

#End Region

#Region "PrintCommand"

    Private _PrintCommand As ViewModelCommand

    Public ReadOnly Property PrintCommand As ViewModelCommand
        Get
            ' The command is created on first use and then reused, so RaiseCanExecuteChanged
            ' always reaches the instance the view is bound to.
            If _PrintCommand Is Nothing Then
                _PrintCommand = New ViewModelCommand(AddressOf Print, AddressOf CanPrint)
            End If
            Return _PrintCommand
        End Get
    End Property

    Public Function CanPrint() As Boolean
        ' Printing is blocked while work is in progress or when no request is set.
        Return Not IsWorking AndAlso RequestTranporter IsNot Nothing
    End Function

    ''' <summary>
    ''' 依頼送り状を印刷プレビューします。
    ''' </summary>
    Public Sub Print()
        ' The report is rebuilt on every call, so the preview shows the current screen values.
        ReportWindow.PrintPreview(CreateReport(), RequestTranporter.ReportTitle, OperatorInfo)
    End Sub

    ''' <summary>
    ''' 依頼送り状の帳票を作ります。積地の欄が明細、納入場所の欄が Delivers です。
    ''' </summary>
    Public Function CreateReport() As RequestTransportReport
        Dim request = RequestTranporter
        ' The report is built from the request itself, so the screen dates are written into it
        ' first, which also changes the edited request. An empty date becomes Date.MinValue
        ' through GetValueOrDefault.
        request.ReceiptDate = ReceiptDate.GetValueOrDefault()
        request.DeliverDate = DeliverDate.GetValueOrDefault()
        Return New RequestTransportReport With {
            .CargoText = request.CargoText,
            .CarNumber = request.CarNumber,
            .DriverInfo = request.DriverInfo,
            .IssueDate = If(request.IssueDate = Date.MinValue, Date.Today, request.IssueDate).ToString("yyyy年M月d日"),
            .MaterialText = request.MaterialText,
            .Number = request.Number,
            .OrderNote = request.OrderNote,
            .PackingText = request.PackingText,
            .ReportTitle = request.ReportTitle,
            .SenderInfo = request.Sender,
            .SizeText = request.SizeText,
            .VehicleCountText = request.VehicleCountText,
            .VehicleText = request.VehicleText,
            .Delivers = RequestTransportReport.CreateDetails(Delivers, "納入場所名称", "納入場所住所", "納入日", request.DeliverDate, request.DeliverAppoint, request.DeliverNote),
            .DataSource = RequestTransportReport.CreateDetails(Receipts, "積地名称", "積地住所", "積込日", request.ReceiptDate, request.ReceiptAppoint, request.ReceiptNote)}
    End Function

#End Region

#Region "UpdateCommand"

    Private _UpdateCommand As ViewModelCommand

    Public ReadOnly Property UpdateCommand As ViewModelCommand
        Get
            If _UpdateCommand Is Nothing Then
                _UpdateCommand = New ViewModelCommand(AddressOf Update, AddressOf CanUpdate)
            End If
            Return _UpdateCommand
        End Get
    End Property

    ''' <summary>
    ''' 登録済みの伝票の依頼送り状だけを保存できます。
    ''' </summary>
    Public Function CanUpdate() As Boolean
        ' Saving needs a nonzero order id and a request whose OrderId matches it. A request
        ' belonging to another order, or one not tied to any order, cannot be saved from this
        ' screen.
        Return Not IsWorking AndAlso OrderId <> 0 AndAlso RequestTranporter IsNot Nothing AndAlso RequestTranporter.OrderId = OrderId
    End Function

    ''' <summary>
    ''' 依頼送り状を伝票に保存します。
    ''' </summary>
    Public Sub Update()
        ' As in CreateReport, the screen dates are copied into the request before saving, and an
        ' empty date is stored as Date.MinValue.
        RequestTranporter.ReceiptDate = ReceiptDate.GetValueOrDefault()
        RequestTranporter.DeliverDate = DeliverDate.GetValueOrDefault()
        ' A failed save only shows a warning through the Livet messenger under the key
        ' "Information". The screen keeps its values, so the user can try again.
        If Not RequestTranporter.Update() Then
            Messenger.Raise(New Livet.Messaging.InformationMessage("依頼送り状を保存できませんでした。", "依頼送り状", System.Windows.MessageBoxImage.Warning, "Information"))
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Both commands are refreshed along with the base state, so their buttons follow IsWorking
    ''' whenever this is called.
    ''' </summary>
    Public Overrides Sub RaiseCanExecuteChanged()
        MyBase.RaiseCanExecuteChanged()
        PrintCommand.RaiseCanExecuteChanged()
        UpdateCommand.RaiseCanExecuteChanged()
    End Sub

End Class

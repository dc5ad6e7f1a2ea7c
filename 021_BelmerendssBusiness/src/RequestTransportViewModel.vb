Imports Livet.Commands
Imports Belmeren.Mivetia.Windows
Imports Belmeren.Tools.Presentation
Imports Belmeren.Tools.Win32

''' <summary>
''' 配車指示書 (依頼送り状) の画面のデータ: 伝票の依頼書 (RequestTranporter) と、積地・納入場所の一覧。
''' 登録済みの伝票 (OrderId) では保存した依頼書を読み、無ければ伝票から作ります。登録で依頼書を保存します。
''' 未登録の伝票では依頼書を直すだけで、伝票の登録のときに呼び出し元がそれを保存します。
''' </summary>
Public NotInheritable Class RequestTransportViewModel
    Inherits BaseViewModel

    Private Const ReportTitleDefault As String = "配車指示書"

    Private _RequestTranporter As New RequestTranporter With {.IssueDate = Date.Today, .ReportTitle = ReportTitleDefault}
    Private _OrderId As Integer
    Private _Receipts As IEnumerable(Of LightweightCustomer) = New List(Of LightweightCustomer)
    Private _Delivers As IEnumerable(Of LightweightCustomer) = New List(Of LightweightCustomer)

#Region "プロパティ"

    ''' <summary>画面で直す依頼書</summary>
    Public Property RequestTranporter As RequestTranporter
        Get
            Return _RequestTranporter
        End Get
        Set(value As RequestTranporter)
            If Not Object.Equals(_RequestTranporter, value) Then
                _RequestTranporter = value
                RaisePropertyChanged("RequestTranporter")
                _UpdateCommand?.RaiseCanExecuteChanged()
            End If
        End Set
    End Property

    ''' <summary>
    ''' 登録済みの伝票の Id。設定すると保存した依頼書を読み、無ければその伝票から依頼書を作ります。
    ''' </summary>
    Public Property OrderId As Integer
        Get
            Return _OrderId
        End Get
        Set(value As Integer)
            If _OrderId = value Then Return
            _OrderId = value
            If value <> 0 Then
                Dim saved = RequestTranporter.Create(value)
                If saved Is Nothing Then
                    saved = New RequestTranporter With {.ReportTitle = ReportTitleDefault, .Sender = OperatorInfo?.Sender}
                    saved.SetOrderData(value)
                End If
                RequestTranporter = saved
            End If
            RaisePropertyChanged("OrderId")
            _UpdateCommand?.RaiseCanExecuteChanged()
        End Set
    End Property

    ''' <summary>依頼先の集配員の Id。設定するとその集配員の連絡先を依頼書に書きます。</summary>
    Public WriteOnly Property DriverId As Integer
        Set(value As Integer)
            RequestTranporter.SetDriverData(value)
        End Set
    End Property

    ''' <summary>納入日 (依頼書の納入日)</summary>
    Public Property DeliverDate As Date
        Get
            Return RequestTranporter.DeliverDate
        End Get
        Set(value As Date)
            RequestTranporter.DeliverDate = value
            RaisePropertyChanged("DeliverDate")
        End Set
    End Property

    ''' <summary>積込日 (依頼書の積込日)</summary>
    Public Property ReceiptDate As Date
        Get
            Return RequestTranporter.ReceiptDate
        End Get
        Set(value As Date)
            RequestTranporter.ReceiptDate = value
            RaisePropertyChanged("ReceiptDate")
        End Set
    End Property

    ''' <summary>積地の一覧</summary>
    Public Property Receipts As IEnumerable(Of LightweightCustomer)
        Get
            Return _Receipts
        End Get
        Set(value As IEnumerable(Of LightweightCustomer))
            _Receipts = value
            RaisePropertyChanged("Receipts")
        End Set
    End Property

    ''' <summary>納入場所の一覧</summary>
    Public Property Delivers As IEnumerable(Of LightweightCustomer)
        Get
            Return _Delivers
        End Get
        Set(value As IEnumerable(Of LightweightCustomer))
            _Delivers = value
            RaisePropertyChanged("Delivers")
        End Set
    End Property

#End Region

#Region "UpdateCommand"

    Private _UpdateCommand As ViewModelCommand

    ''' <summary>登録: 登録済みの伝票の依頼書を保存して閉じます。未登録の伝票では直した依頼書を持って閉じます。</summary>
    Public ReadOnly Property UpdateCommand As ViewModelCommand
        Get
            If _UpdateCommand Is Nothing Then
                _UpdateCommand = New ViewModelCommand(AddressOf Update, AddressOf CanUpdate)
            End If
            Return _UpdateCommand
        End Get
    End Property

    Private Function CanUpdate() As Boolean
        Return RequestTranporter IsNot Nothing
    End Function

    ''' <summary>依頼書を保存します (登録済みの伝票のとき)。保存できなければ知らせて画面に残ります。</summary>
    Public Function Save() As Boolean
        If OrderId = 0 Then Return True
        RequestTranporter.OrderId = OrderId
        Return RequestTranporter.Update()
    End Function

    Private Sub Update()
        If Save() Then
            Close()
        Else
            NativeMethods.SHMessageBoxCheck(WindowHelper.GetCurrentWindowHandle(), "依頼書を保存できませんでした。", "配車指示書",
                                            NativeMethods.MessageBoxType.MB_OK, 0, "Belmeren.dss.Business.RequestTransportViewModel.Update")
        End If
    End Sub

#End Region

    Protected Overrides Sub SetTitle()
        If _OperatorInfo IsNot Nothing Then
            Title = String.Format("配車指示書 - [{0} - {1}]", _OperatorInfo.DivisionName, _OperatorInfo.OperatorName)
        End If
    End Sub

End Class

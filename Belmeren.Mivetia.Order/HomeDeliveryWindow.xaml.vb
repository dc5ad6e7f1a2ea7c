' Code-behind for the home delivery window, whose properties forward to the view model taken from
' the DataContext. After the content renders, it shows both grids' vertical scrollbars and focuses
' the customer field picked by a system setting. It then gives the account control the client
' control's view model.
Imports System.Windows

Imports Belmeren.dss.Business
Imports Belmeren.Mivetia.Windows

''' <summary>
''' HomeDeliveryWindow.xaml の相互作用ロジック
''' </summary>
Partial Public Class HomeDeliveryWindow
    Inherits BaseWindow

    Private _viewModel As HomeDeliveryViewModel

    ''' <summary>
    ''' This constructor leaves _viewModel unassigned, so the forwarding properties work only after
    ''' the isNewly constructor.
    ''' </summary>
    Sub New()

        ' この呼び出しは、デザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。


    End Sub

    Sub New(isNewly As Boolean)

        ' この呼び出しは、デザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

        _viewModel = Me.DataContext
        _viewModel.IsNewly = isNewly
    End Sub

    Public Property Current() As OrderRow
        Get
            Return _viewModel.Current
        End Get
        Set(ByVal value As OrderRow)
            _viewModel.Current = value
        End Set
    End Property

    Public Property FilteredInOrders() As Collections.ObjectModel.ObservableCollection(Of OrderRow)
        Get
            Return _viewModel.FilteredInOrders
        End Get
        Set(ByVal value As Collections.ObjectModel.ObservableCollection(Of OrderRow))
            _viewModel.FilteredInOrders = value
        End Set
    End Property

    Public Property OriginOrders() As Collections.ObjectModel.ObservableCollection(Of OrderRow)
        Get
            Return _viewModel.OriginOrders
        End Get
        Set(ByVal value As Collections.ObjectModel.ObservableCollection(Of OrderRow))
            _viewModel.OriginOrders = value
        End Set
    End Property

    Public Overrides Property OperatorInfo() As dss.Forms2.OperatorInfo
        Get
            Return _viewModel.OperatorInfo
        End Get
        Set(value As dss.Forms2.OperatorInfo)
            _viewModel.OperatorInfo = value
        End Set
    End Property

    Protected Overrides Sub OnContentRendered(ByVal e As System.EventArgs)

        MyBase.OnContentRendered(e)

        ' Nothing is done once the window has been disposed.
        If IsDisposed Then Return

        '垂直スクロールバーを表示にする
        gridDeliveries.ScrollInfo.ScrollOwner.VerticalScrollBarVisibility = System.Windows.Controls.ScrollBarVisibility.Visible
        gridDrivers.ScrollInfo.ScrollOwner.VerticalScrollBarVisibility = System.Windows.Controls.ScrollBarVisibility.Visible

        ' 0 focuses the customer name, 1 the kana field and 2 the telephone combo; any other value
        ' falls back to the name.
        Select Case dss.Forms2.SystemInfo.CustomerFirstFocus
            Case 0
                'フォーカスを顧客名に設定する
                customerClient.textCustomerName.Focus()

            Case 1
                'フォーカスを顧客名カナに設定する
                customerClient.textCustomerKana.Focus()

            Case 2
                customerClient.ComboTelephone.Focus()

            Case Else
                customerClient.textCustomerName.Focus()

        End Select

        ' The account control now works against the same client view model instance that the
        ' client control uses.
        customerAccount.ViewModel.ClientViewModel = customerClient.ViewModel

    End Sub

End Class

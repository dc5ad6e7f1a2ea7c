Imports System.Data

''' <summary>
''' 顧客検索の結果から顧客を選ぶ画面です。呼び出し元が OperatorInfo・CustomerType・Customers を設定して
''' ShowDialog し、True が返ったときに Customer が選ばれた顧客 (探していた区分) です。データは CustomerSearchViewModel です。
''' </summary>
Public NotInheritable Class CustomerSearchWindow
    Inherits Belmeren.Mivetia.Windows.BaseWindow

    Private ReadOnly _viewModel As CustomerSearchViewModel
    Private _customerType As CustomerType

    Public Sub New()
        InitializeComponent()
        ' DataContext is created in XAML by InitializeComponent, so this cast must follow that call.
        _viewModel = CType(Me.DataContext, CustomerSearchViewModel)
    End Sub

    Public Overrides Property OperatorInfo As Belmeren.dss.Forms2.OperatorInfo
        Get
            Return _viewModel.OperatorInfo
        End Get
        Set(value As Belmeren.dss.Forms2.OperatorInfo)
            _viewModel.OperatorInfo = value
            SetTitle()
        End Set
    End Property

    ''' <summary>選ばれた顧客 (選ぶ前は呼び出し元が渡した顧客)</summary>
    Public Property Customer As Customer
        Get
            Return _viewModel.Customer
        End Get
        Set(value As Customer)
            _viewModel.Customer = value
        End Set
    End Property

    ''' <summary>探している顧客の区分 (画面の題に出します)</summary>
    Public Property CustomerType As CustomerType
        Get
            Return _customerType
        End Get
        Set(value As CustomerType)
            _customerType = value
            SetTitle()
        End Set
    End Property

    ''' <summary>検索で見つかった顧客 (列 id が顧客ID)</summary>
    Public Property Customers As DataView
        Get
            Return _viewModel.Customers
        End Get
        Set(value As DataView)
            _viewModel.Customers = value
        End Set
    End Property

    Private Sub SetTitle()
        Dim title = String.Format("顧客検索 - {0}", Belmeren.Tools.Utilities.EnumUtilities.GetDescription(_customerType))
        Dim info = _viewModel.OperatorInfo
        If info IsNot Nothing Then
            title &= String.Format(" - [{0} - {1}]", info.DivisionName, info.OperatorName)
        End If
        _viewModel.Title = title
    End Sub

    ''' <summary>一覧の現在行の顧客を選んで閉じます。一覧が空なら何もしません。</summary>
    Private Sub OnSelectClick(sender As Object, e As System.Windows.RoutedEventArgs)
        If Not _viewModel.HasData Then Return
        _viewModel.SetCustomer()
        _viewModel.Customer.CustomerType = _customerType
        _viewModel.Customer.SetOrderNo(_customerType)
        Me.DialogResult = True
    End Sub

    ''' <summary>呼び出し元が待ちカーソルにしていれば戻します。</summary>
    Private Sub Window_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        System.Windows.Input.Mouse.OverrideCursor = Nothing
    End Sub

End Class

Imports System.Collections.ObjectModel
Imports Livet.Commands
Imports Belmeren.Mivetia.Windows

''' <summary>
''' 顧客コード検索画面 (CustomerCodeSearchDialog) のビューモデルです。検索値をコード (IsCode) か顧客名で探し、
''' 選んだ顧客を Customer に返します。IsBilled のときは請求のある顧客だけを出します。
''' 請求・入金・売上の画面がメッセージキーを付けた TransitionMessage で開き、閉じたあとで Customer を読みます。
''' </summary>
Public NotInheritable Class CustomerCodeSearchViewModel
    Inherits BaseViewModel

    ''' <summary>
    ''' 検索する顧客区分: 依頼主・荷受先・荷届先・立寄先・請求先のすべて (CustomerSearcher のビットの和)。
    ''' </summary>
    Private Const AllCustomerTypes As Integer = 31

#Region "プロパティ"

    ''' <summary>
    ''' 検索値をコードとして探すか (False なら顧客名)。
    ''' </summary>
    Public Property IsCode As Boolean

    ''' <summary>
    ''' 請求のある顧客だけを出すか。
    ''' </summary>
    Public Property IsBilled As Boolean

    ''' <summary>
    ''' Backing field for SearchValue. The setter below raises PropertyChanged only when the value
    ''' really changes.
    ''' </summary>
    Private _SearchValue As String

    ''' <summary>
    ''' 検索値。開く画面が入力中のコードを渡します。
    ''' </summary>
    Public Property SearchValue As String
        Get
            Return _SearchValue
        End Get
        Set(value As String)
            ' VB's string `<>` treats Nothing and "" as equal. Switching between them therefore
            ' raises no notification.
            If _SearchValue <> value Then
                _SearchValue = value
                RaisePropertyChanged("SearchValue")
            End If
        End Set
    End Property

    Private _Customers As ObservableCollection(Of Customer)

    ''' <summary>
    ''' 検索で見つかった顧客。
    ''' </summary>
    Public Property Customers As ObservableCollection(Of Customer)
        Get
            Return _Customers
        End Get
        Set(value As ObservableCollection(Of Customer))
            ' Object.Equals accepts Nothing on either side. Assigning the collection already held
            ' raises no PropertyChanged.
            If Not Object.Equals(_Customers, value) Then
                _Customers = value
                RaisePropertyChanged("Customers")
            End If
        End Set
    End Property

    Private _SelectedCustomer As Customer

    ''' <summary>
    ''' 一覧で選んでいる顧客。
    ''' </summary>
    Public Property SelectedCustomer As Customer
        Get
            Return _SelectedCustomer
        End Get
        Set(value As Customer)
            If Not Object.Equals(_SelectedCustomer, value) Then
                _SelectedCustomer = value
                RaisePropertyChanged("SelectedCustomer")
                ' SelectCommand's CanExecute depends on the selection, so it is re-queried here.
                ' Without this, the select button would keep its old enabled state after the
                ' selection changes.
                SelectCommand.RaiseCanExecuteChanged()
            End If
        End Set
    End Property

    Private _Customer As Customer

    ''' <summary>
    ''' 選択した顧客。選ばずに閉じたときは Nothing (開く画面が初期値を渡すこともあります)。
    ''' </summary>
    Public Property Customer As Customer
        Get
            Return _Customer
        End Get
        Set(value As Customer)
            If Not Object.Equals(_Customer, value) Then
                _Customer = value
                RaisePropertyChanged("Customer")
            End If
        End Set
    End Property

#End Region

#Region "SearchCommand"

    Private _SearchCommand As ViewModelCommand

    ''' <summary>
    ''' 検索値で顧客を探します。
    ''' </summary>
    Public ReadOnly Property SearchCommand As ViewModelCommand
        Get
            ' The command is created once on first read, so every binding shares the same
            ' instance.
            If _SearchCommand Is Nothing Then
                _SearchCommand = New ViewModelCommand(AddressOf Search)
            End If
            Return _SearchCommand
        End Get
    End Property

#End Region

#Region "SelectCommand"

    Private _SelectCommand As ViewModelCommand

    ''' <summary>
    ''' 一覧で選んでいる顧客を返して閉じます。
    ''' </summary>
    Public ReadOnly Property SelectCommand As ViewModelCommand
        Get
            If _SelectCommand Is Nothing Then
                ' The command can run only while a row is selected. The SelectedCustomer setter
                ' refreshes this check.
                _SelectCommand = New ViewModelCommand(AddressOf SelectCustomer, Function() SelectedCustomer IsNot Nothing)
            End If
            Return _SelectCommand
        End Get
    End Property

#End Region

#Region "メソッド"

    ''' <summary>
    ''' 画面を開いたとき、検索値があればそれで探します。
    ''' </summary>
    Public Sub Initialize()
        ' With no search value, no search runs and Customers stays as it was, which is Nothing on
        ' first open.
        If Not String.IsNullOrEmpty(SearchValue) Then
            Search()
        End If
    End Sub

    ''' <summary>
    ''' 検索値をコード (IsCode) か顧客名に含む、削除されていない顧客をコード順に読み込みます。
    ''' 都道府県では絞りません (都道府県 -1: なし)。IsBilled のときは請求のある顧客だけです。
    ''' </summary>
    Public Sub Search()
        ' Only one of Code or Name gets the search value. The other keeps the new Customer's
        ' value, so the search uses a single field.
        Dim condition As New Customer() With {.PrefectureId = -1}
        If IsCode Then
            condition.Code = SearchValue
        Else
            condition.Name = SearchValue
        End If
        Dim searcher As New CustomerSearcher(condition) With {.IsBilled = IsBilled}
        ' The result replaces the whole collection, so the list is rebound through PropertyChanged
        ' rather than edited in place.
        Customers = searcher.GetCollection(False, False, AllCustomerTypes)
        ' The first hit is preselected so SelectCommand can run at once. An empty result sets
        ' Nothing, which disables SelectCommand through the setter.
        SelectedCustomer = Customers.FirstOrDefault()
    End Sub

    ''' <summary>
    ''' 選んでいる顧客を Customer に入れて画面を閉じます。
    ''' </summary>
    Private Sub SelectCustomer()
        ' Customer is set before Close, so the opening screen finds the choice when it reads
        ' Customer after the window closes.
        Customer = SelectedCustomer
        Close()
    End Sub

    Protected Overrides Sub SetTitle()
        ' Without operator info, the title is left as it was.
        If _OperatorInfo IsNot Nothing Then
            Title = String.Format("顧客コード検索 - [{0} - {1}]", _OperatorInfo.DivisionName, _OperatorInfo.OperatorName)
        End If
    End Sub

#End Region

End Class

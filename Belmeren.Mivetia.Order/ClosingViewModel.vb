' Edits one monthly-billing order at a time, paging through a filtered list and writing updates or
' deletions back to the server. Assigning Current keeps the list row as the origin and puts a deep
' copy into the bindings, so edits stay off the lists until a command saves them. The date and
' amount setters write into that copy and then recalculate, except while Current is loading its
' own values. After a save or delete, the order is re-read by its ID. The fresh row replaces the
' origin at the same positions in both the full and the filtered list and becomes Current again.
' OriginOrders and FilteredInOrders must be set before Current is given a row, because its setter
' reads the filtered list to build the page caption.
Imports System.Collections.ObjectModel
Imports System.Windows
Imports System.Windows.Input
Imports Livet.Commands
Imports Belmeren.dss.Business
Imports Belmeren.dss.Forms2
Imports Belmeren.Mivetia.Windows
Imports Belmeren.Tools.Utilities

Public NotInheritable Class ClosingViewModel
    Inherits BaseViewModel

#Region "コンストラクタ"

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()

        ' The customer panel only displays the current order's account customer, and Current's
        ' setter loads it from the billing-destination ID.
        CustomerViewModel = New CustomerViewModel(Nothing) With {.CustomerType = CustomerType.Account, .EditState = EditState.Reference, .IsReadOnly = True}

        'カーソルコントロール
        Mouse.OverrideCursor = Nothing

    End Sub

#End Region

#Region "ロックフラグ"

    ''' <summary>
    ''' Set only while Current's setter copies values into the date and amount properties, so
    ''' Calulate skips the recalculation that each of those setters would otherwise start.
    ''' </summary>
    Private _IsLocked As Boolean = False

#End Region

#Region "顧客"

    Public Property CustomerViewModel As CustomerViewModel
        Get
            Return _CustomerViewModel
        End Get
        Set(value As CustomerViewModel)
            If Equals(_CustomerViewModel, value) Then Return
            _CustomerViewModel = value
            RaisePropertyChanged()
        End Set
    End Property
    Private _CustomerViewModel As CustomerViewModel

#End Region

#Region "請求基準日"

    ''' <summary>
    ''' 請求基準日.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property AccountDate As Date?
        Get
            If Current Is Nothing Then Return Nothing
            Return Current.請求基準日
        End Get
        Set(value As Date?)
            ' Writes into the editing copy and then recalculates with the new base date, so the
            ' list row is not touched until Update or Delete.
            Current.請求基準日 = value
            RaisePropertyChanged()
            Calulate()
        End Set
    End Property

#End Region

#Region "月極金額"

    ''' <summary>
    ''' 月極金額.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Monthly As Decimal
        Get
            ' Return Nothing from a Decimal property yields 0, so with no order selected the
            ' amount shows as zero; Discount and Tax behave the same way.
            If Current Is Nothing Then Return Nothing
            Return Current.常駐便月極金額
        End Get
        Set(value As Decimal)
            Current.常駐便月極金額 = value
            RaisePropertyChanged()
            Calulate()
        End Set
    End Property

#End Region

#Region "顧客値引"

    ''' <summary>
    ''' 顧客値引.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Discount As Decimal
        Get
            If Current Is Nothing Then Return Nothing
            Return Current.顧客値引
        End Get
        Set(value As Decimal)
            Current.顧客値引 = value
            RaisePropertyChanged()
            Calulate()
        End Set
    End Property

#End Region

#Region "消費税"

    ''' <summary>
    ''' 消費税.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Tax As Decimal
        Get
            If Current Is Nothing Then Return Nothing
            Return Current.消費税
        End Get
        Set(value As Decimal)
            Current.消費税 = value
            RaisePropertyChanged()
            Calulate()
        End Set
    End Property

#End Region

#Region "削除フラグ"

    ''' <summary>
    ''' 削除フラグ.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property IsDeleted As Boolean
        Get
            Return m_IsDeleted
        End Get
        Set(value As Boolean)
            If (m_IsDeleted = value) Then Return
            m_IsDeleted = value
            RaisePropertyChanged()
        End Set
    End Property
    Private m_IsDeleted As Boolean

#End Region

#Region "請求済フラグ"

    ''' <summary>
    ''' 請求済フラグ.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property IsBilled As Boolean
        Get
            Return m_IsBilled
        End Get
        Set(value As Boolean)
            If (m_IsBilled = value) Then Return
            m_IsBilled = value
            RaisePropertyChanged()
        End Set
    End Property
    Private m_IsBilled As Boolean

#End Region

#Region "選択伝票"

    ''' <summary>
    ''' 原版.
    ''' </summary>
    ''' <remarks></remarks>
    Private _Origin As OrderRow

    ''' <summary>
    ''' 選択伝票.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Current As OrderRow
        Get
            Return _Current
        End Get
        Set(value As OrderRow)

            ' _Origin keeps the very instance held in the lists, so paging and write-back can find
            ' it with IndexOf, while _Current is a separate deep copy that the bindings edit.
            _Origin = value
            _Current = CommonModule.DeepCopy(value)

            If _Current IsNot Nothing Then

                If CustomerViewModel IsNot Nothing Then
                    CustomerViewModel.Customer = Customer.Create(_Current.請求先ID)
                End If

                ' The Finally makes sure _IsLocked is cleared even if a setter throws, so later
                ' edits recalculate again.
                Try
                    _IsLocked = True
                    ' These setters write the copy's own values back into it; with _IsLocked set,
                    ' they raise change notifications without recalculating.
                    AccountDate = _Current.請求基準日
                    Monthly = _Current.常駐便月極金額
                    Discount = _Current.顧客値引
                    Tax = _Current.消費税
                    IsDeleted = _Current.削除フラグ
                    UpdateName = _Current.更新者名
                Finally
                    _IsLocked = False
                End Try

                ' The position is one-based within the filtered list and padded to two digits, so
                ' the row at index 2 of 15 rows gives "03 / 15".
                PageCaption = String.Format("{0:D2} / {1:D2}", FilteredInOrders.IndexOf(_Origin) + 1, FilteredInOrders.Count)

            End If

            ' Billed state comes from the copy's bill number, and a billed order disables both
            ' delete and update.
            IsBilled = GetBilled()

            RaisePropertyChanged

            ' The commands' enabled state depends on Current, IsBilled, IsDeleted and the list
            ' position, so all four are re-evaluated here.
            DeleteCommand.RaiseCanExecuteChanged()
            UpdateCommand.RaiseCanExecuteChanged()
            NextCommand.RaiseCanExecuteChanged()
            PreviewCommand.RaiseCanExecuteChanged()
        End Set
    End Property
    Private _Current As OrderRow


#End Region

#Region "更新者名"

    Public Property UpdateName As String
        Get
            Return m_UpdateName
        End Get
        Set(value As String)
            If Equals(m_UpdateName, value) Then Return
            m_UpdateName = value
            ' An empty or missing updater name is shown as "システム". The equality check runs before
            ' this substitution, so assigning Nothing while "システム" is shown still passes it and
            ' raises the notification again.
            If String.IsNullOrEmpty(m_UpdateName) Then
                m_UpdateName = "システム"
            End If
            RaisePropertyChanged
        End Set
    End Property
    Private m_UpdateName As String

#End Region

#Region "オペレータ情報"

    Public Overrides Property OperatorInfo As OperatorInfo
        Get
            Return _OperatorInfo
        End Get
        Set(value As OperatorInfo)
            If Equals(_OperatorInfo, value) Then Return
            _OperatorInfo = Value
            RaisePropertyChanged()

            ' The operator is passed on to the customer panel, and the title is rebuilt from its
            ' division and name.
            If CustomerViewModel IsNot Nothing Then
                CustomerViewModel.OperatorInfo = value
            End If

            SetTitle()
        End Set
    End Property

#End Region

#Region "月極請求一覧"

    Public Property OriginOrders As ObservableCollection(OF OrderRow)
        Get
            Return _OriginOrders
        End Get
        Set(value As ObservableCollection(OF OrderRow))
            ' No change notification is raised; this list is used only to write saved rows back by
            ' position.
            If _OriginOrders Is value Then Return
            _OriginOrders = value
        End Set
    End Property
    Private _OriginOrders As ObservableCollection(OF OrderRow)

#End Region

#Region "フィルタ後一覧"

    Public Property FilteredInOrders As ObservableCollection(OF OrderRow)
        Get
            Return _FilteredInOrders
        End Get
        Set(value As ObservableCollection(OF OrderRow))
            ' The Current setter, the paging commands and the write-back all locate the row with
            ' IndexOf(_Origin) in this list.
            If _FilteredInOrders IS value Then Return
            _FilteredInOrders = value
        End Set
    End Property
    Private _FilteredInOrders As ObservableCollection(OF OrderRow)

#End Region


#Region "ページタイトル"

    Public Property PageCaption As String
        Get
            Return _PageCaption
        End Get
        Set(value As String)
            If Equals(_PageCaption, value) Then Return
            _PageCaption = value
            RaisePropertyChanged
        End Set
    End Property
    Private _PageCaption As String

#End Region

#Region "コマンド"

#Region "削除"

    ''' <summary>
    ''' 削除コマンド
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property DeleteCommand As ViewModelCommand
        Get
            If (m_DeleteCommand Is Nothing) Then
                m_DeleteCommand = New ViewModelCommand(AddressOf Delete, AddressOf CanDelete)
            End If
            Return m_DeleteCommand
        End Get
    End Property

    Private m_DeleteCommand As ViewModelCommand

    ''' <summary>
    ''' Deletion needs a selected order that is neither billed nor already deleted, which is the
    ''' same rule CanUpdate applies.
    ''' </summary>
    Private Function CanDelete() As Boolean

        If Current Is Nothing Then Return False
        If IsBilled Then Return False
        Return Not IsDeleted
    End Function

    Private Sub Delete()

        ' A Topmost owner keeps the box above other windows and is closed once answered; the
        ' default button is No.
        Dim owner As New Window() With {.Topmost = True}
        Dim answer = MessageBox.Show(owner,
                           "伝票を削除します。よろしいですか?", "月極伝票削除",
                           MessageBoxButton.YesNo, MessageBoxImage.None, MessageBoxResult.No)
        owner.Close()
        If answer = MessageBoxResult.No Then
            Return
        End If

        ' The server-side delete runs first, and the local flags then mirror it so the commands
        ' disable immediately.
        Current.Delete(OperatorInfo.OperatorId)
        Current.削除フラグ = True
        IsDeleted = True

        '本線に反映
        Dim idx1 = OriginOrders.IndexOf(_Origin)
        Dim idx2 = FilteredInOrders.IndexOf(_Origin)

        Dim searcher = New OrderSearcher
        searcher.OrderId = Current.伝票ID

        ' The order is re-read by ID so the lists show the stored state. If the search returns
        ' nothing, the local copy is kept instead, with 配送状態 set to "削除済".
        Dim cl = searcher.GetCollection()

        Dim row As OrderRow = Current
        If cl.Any Then
            row = cl.First()
        Else
            If Current.削除フラグ Then
                Current.配送状態 = "削除済"
            End If
        End If

        ' The row put in the lists is assigned to Current afterwards, so _Origin is that row and
        ' paging finds it at the same position.
        OriginOrders(idx1) = row
        FilteredInOrders(idx2) = row
        Current = row

        DeleteCommand.RaiseCanExecuteChanged()
        UpdateCommand.RaiseCanExecuteChanged()

    End Sub

#End Region

#Region "次へ"

    ''' <summary>
    ''' 次へコマンド
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property NextCommand As ViewModelCommand
        Get
            If (m_NextCommand Is Nothing) Then
                m_NextCommand = New ViewModelCommand(AddressOf NextMethod, AddressOf CanNext)
            End If
            Return m_NextCommand
        End Get
    End Property

    Private m_NextCommand As ViewModelCommand

    ''' <summary>
    ''' Next is possible while the origin is not the last row: with 5 rows, index 3 allows it and
    ''' index 4 does not. If the origin is not in the list, IndexOf gives -1 and Next moves to the
    ''' first row.
    ''' </summary>
    Private Function CanNext() As Boolean

        If FilteredInOrders Is Nothing Then Return False
        If Current Is Nothing Then Return False

        Dim idx = FilteredInOrders.IndexOf(_Origin)
        Return idx < FilteredInOrders.Count - 1
    End Function

    Private Sub NextMethod()

        If _Origin Is Nothing Then Return
        If FilteredInOrders Is Nothing Then Return

        Dim idx = FilteredInOrders.IndexOf(_Origin)
        If idx < FilteredInOrders.Count - 1 Then
            Current = FilteredInOrders(idx + 1)
        End If

        PreviewCommand.RaiseCanExecuteChanged()
        NextCommand.RaiseCanExecuteChanged()

    End Sub

#End Region

#Region "前へ"

    ''' <summary>
    ''' 前へコマンド
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property PreviewCommand As ViewModelCommand
        Get
            If (m_PreviewCommand Is Nothing) Then
                m_PreviewCommand = New ViewModelCommand(AddressOf Preview, AddressOf CanPreview)
            End If
            Return m_PreviewCommand
        End Get
    End Property

    Private m_PreviewCommand As ViewModelCommand

    ''' <summary>
    ''' Going back needs an index above 0, so the first row (0) and a row missing from the list (-1)
    ''' both disable it.
    ''' </summary>
    Private Function CanPreview() As Boolean
        If FilteredInOrders Is Nothing Then Return False
        If Current Is Nothing Then Return False

        Dim idx = FilteredInOrders.IndexOf(_Origin)
        Return 0 < idx
    End Function

    Private Sub Preview()

        If _Origin Is Nothing Then Return
        If FilteredInOrders Is Nothing Then Return

        Dim idx = FilteredInOrders.IndexOf(_Origin)
        If idx > 0 Then
            Current = FilteredInOrders(idx - 1)
        End If
        PreviewCommand.RaiseCanExecuteChanged()
        NextCommand.RaiseCanExecuteChanged()

    End Sub

#End Region

#Region "更新"

    ''' <summary>
    ''' 更新コマンド
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property UpdateCommand As ViewModelCommand
        Get
            If (m_UpdateCommand Is Nothing) Then
                m_UpdateCommand = New ViewModelCommand(AddressOf Update, AddressOf CanUpdate)
            End If
            Return m_UpdateCommand
        End Get
    End Property

    Private m_UpdateCommand As ViewModelCommand

    Private Function CanUpdate() As Boolean

        If Current Is Nothing Then Return False
        If IsBilled Then Return False
        Return Not IsDeleted

    End Function

    Private Sub Update()

        Dim owner As New Window() With {.Topmost = True}
        Dim answer = MessageBox.Show(owner,
                           "伝票を更新します。よろしいですか?", "月極伝票更新",
                           MessageBoxButton.YesNo, MessageBoxImage.None, MessageBoxResult.No)
        owner.Close()
        If answer = MessageBoxResult.No Then
            Return
        End If

        '本線に反映
        Dim idx1 = OriginOrders.IndexOf(_Origin)
        Dim idx2 = FilteredInOrders.IndexOf(_Origin)

        ' Saves the edited copy under the operator's ID.
        ClosingOrder.Update(Current, OperatorInfo.OperatorId)

        Dim searcher = New OrderSearcher
        searcher.OrderId = Current.伝票ID
        Dim cl = searcher.GetCollection()

        ' If the re-read finds nothing, the lists keep the origin row and Current keeps the edited
        ' copy.
        If cl.Any Then
            OriginOrders(idx1) = cl.First()
            FilteredInOrders(idx2) = cl.First()
            Current = cl.First()
        End If

    End Sub

#End Region
#End Region

#Region "各種計算"

    ''' <summary>
    ''' Runs after each date or amount edit unless Current is loading. A missing billing base date
    ''' falls back to the server's current date for the calculation. The notifications let the view
    ''' re-read the values held in Current after ClosingOrder.Calculate has run.
    ''' </summary>
    Private Sub Calulate()
        If _IsLocked Then Return

        Dim billDate As Date
        billDate = Current.請求基準日.GetValueOrDefault(ServerDate.Now)
        ClosingOrder.Calculate(Current, billDate)
        RaisePropertyChanged("Current")
        RaisePropertyChanged("Discount")
        RaisePropertyChanged("Monthly")
        RaisePropertyChanged("Tax")

    End Sub

#End Region

#Region "初期処理"

    ''' <summary>
    ''' 初期処理
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Initialize()

    End Sub

#End Region

#Region "内部処理"

    ''' <summary>
    ''' 請求済フラグ.
    ''' </summary>
    ''' <returns>bool</returns>
    ''' <remarks></remarks>
    Private Function GetBilled() As Boolean
        ' An order counts as billed once it carries a non-empty bill number.
        If Current Is Nothing Then Return False
        Return Not String.IsNullOrEmpty(Current.請求番号)
    End Function

    ''' <summary>
    ''' The title is "月極伝票修正", with " - [division - operator]" appended once an operator is known.
    ''' </summary>
    Protected Overrides Sub SetTitle()
        Title = "月極伝票修正"
        If _OperatorInfo Is Nothing Then Return
        Title &= String.Format(" - [{0} - {1}]", _OperatorInfo.DivisionName, _OperatorInfo.OperatorName)

    End Sub

#End Region

End Class

' Provides a WPF user control for entering and searching a customer, driven by a CustomerViewModel
' taken from its DataContext. When the DataContext becomes a CustomerViewModel, the control keeps
' it and points the view model's search command at CustomerSearch. CustomerSearch queries
' customers and then branches on the result: one match goes straight into the view model, several
' open a selection window, and none leads to a duplicate check or a message. Keyboard handlers
' move focus between the name, kana, telephone, person, branch and note fields. They share two
' flags: one marks text composition in progress, and one swallows the next KeyUp on the combo
' boxes after focus arrives from certain fields. Many members read _ViewModel without a null
' check, so the DataContext must be set before they are used.
Imports System.Data
Imports System.Linq
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Controls
Imports System.ComponentModel
Imports Belmeren
Imports Belmeren.dss.Business
Imports Belmeren.dss.Forms2
Imports Belmeren.Tools.Presentation
Imports Belmeren.Tools.Utilities
Public NotInheritable Class CustomerControl : Inherits System.Windows.Controls.UserControl

    ''' <summary>
    ''' True from the start of a text composition on comboPerson until its text input completes;
    ''' while it is True, comboPerson_KeyUp ignores keys so arrow keys pressed during composition do
    ''' not move focus.
    ''' </summary>
    Private _InputStatus As Boolean

    ''' <summary>
    ''' Set by the GotFocus and KeyUp handlers of the branch, note, kana and name fields; the next
    ''' KeyUp reaching comboPerson or comboTel is then consumed and the flag cleared, so that key
    ''' release does not move focus again.
    ''' </summary>
    Private _keyFocus As Boolean

    Private ReadOnly _ErrorMessage As String

    ''' <summary>
    ''' Assigned only in OnDataContextChanged, and only when the DataContext is a CustomerViewModel
    ''' outside design mode.
    ''' </summary>
    Private _ViewModel As CustomerViewModel


    Public Sub New()
        Me.InitializeComponent()
        Dim instance = SystemInfo.HasInstance
    End Sub
#Region " Property "

    Public ReadOnly Property ComboTelephone As Control
        Get
            Return Me.comboTel
        End Get
    End Property

    Public ReadOnly Property CustomerKana As Control
        Get
            Return Me.textCustomerKana
        End Get
    End Property

    Public ReadOnly Property CustomerName As Control
        Get
            Return Me.textCustomerName
        End Get
    End Property

    Public ReadOnly Property CustomerId As Integer
        Get
            If _ViewModel.Customer Is Nothing = False Then
                Return CInt(_ViewModel.Customer.Id)
            Else
                ' Nothing converts to 0 for an Integer, so 0 means no customer is loaded.
                Return Nothing
            End If
        End Get
    End Property

    Public Property CustomerRelayMode As CustomerRelayMode
        Get
            ' Before a view model is attached, the getter reports None and the setter silently
            ' does nothing; CustomerType below follows the same pattern with Client as its
            ' fallback.
            If _ViewModel Is Nothing Then
                Return Mivetia.Order.CustomerRelayMode.None
            End If
            Return _ViewModel.CustomerRelayMode
        End Get
        Set(ByVal value As CustomerRelayMode)
            If _ViewModel Is Nothing Then
                Return
            End If
            _ViewModel.CustomerRelayMode = value
        End Set
    End Property

    Public Property CustomerType As CustomerType
        Get
            If _ViewModel Is Nothing Then
                Return dss.Business.CustomerType.Client
            Else
                Return _ViewModel.CustomerType
            End If
        End Get
        Set(value As CustomerType)
            If _ViewModel Is Nothing Then
                Return
            End If
            _ViewModel.CustomerType = value
        End Set
    End Property

    Public ReadOnly Property ErrorMessage As String
        Get
            Return Me._ErrorMessage
        End Get
    End Property

    Public ReadOnly Property FullAddress As String
        Get
            ' Prefecture name and address are joined with no separator.
            Return _ViewModel.Customer.PrefectureName + _ViewModel.Customer.Address
        End Get
    End Property

    Public ReadOnly Property ViewModel As CustomerViewModel
        Get
            Return _ViewModel
        End Get
    End Property

    Protected Overrides Sub OnPropertyChanged(e As DependencyPropertyChangedEventArgs)
        MyBase.OnPropertyChanged(e)
        Console.WriteLine(e.Property.Name)
        If e.Property.Name = "IsEnabled" Then
            Console.WriteLine(e.Property.Name)
        End If
    End Sub

#End Region

#Region " コマンド定義 "

    ''' <summary>お客様コード検索コマンド</summary>
    Public Shared ShowCustomerCodeCommand As New RoutedCommand()

    ''' <summary>グループコード検索コマンド</summary>
    Public Shared ShowGroupCodeCommand As New RoutedCommand()

    ''' <summary>検索メニュー表示時にお客様コード、グループコードにフォーカス移動</summary>
    Private Sub menuSearch_Opened(sender As Object, e As System.Windows.RoutedEventArgs)
        ' Runs whenever the search menu opens, so the customer code box gets focus even when
        ' ShowGroupCode opened the menu; ShowGroupCode then moves focus to the group code box
        ' right after.
        Me.textCustomerCode.Focus()
    End Sub

#End Region

#Region " ロード・クローズイベント "

    ''' <summary>データコンテキストが変更された時の処理</summary>
    Private Sub OnDataContextChanged(sender As Object, e As DependencyPropertyChangedEventArgs)
        ' If the DataContext is anything else, _ViewModel keeps its previous value.
        If DesignerProperties.GetIsInDesignMode(Me) = False AndAlso TypeOf DataContext Is CustomerViewModel Then
            _ViewModel = DirectCast(DataContext, CustomerViewModel)

            'お客様検索デリゲート設定
            _ViewModel.SearchCommand.ExecuteAction = New Action(AddressOf CustomerSearch)

            'パレット貸出 利用客の場合は電話番号の入力機能を非表示
            If _ViewModel.CustomerType = dss.Business.CustomerType.Client AndAlso _ViewModel.EditState = dss.Forms2.EditState.Started Then
                ' Fixes the grid's last column at 44 device-independent pixels.
                Me.Layout.ColumnDefinitions.Last.Width = New GridLength(44)
            End If
        End If
    End Sub

    ''' <summary>コントロールが配置された時の処理</summary>
    ''' <remarks>
    ''' コントロールがデータ入力可能な状態になってからフォーカスの移動等行う必要がある為
    ''' </remarks>
    Private Sub OnLoaded(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
        ' Freezes the note box's height at its laid-out size, so further text scrolls instead of
        ' growing the box.
        Me.textNote.MaxHeight = Me.textNote.ActualHeight

        ' Account and Client types get no initial focus; every other type focuses the address when
        ' it is empty, otherwise the customer name.
        If DesignerProperties.GetIsInDesignMode(Me) = False Then

            'Idaten無効の場合
            If _ViewModel.CustomerType = dss.Business.CustomerType.Account OrElse _ViewModel.CustomerType = dss.Business.CustomerType.Client Then
            ElseIf String.IsNullOrEmpty(Me.textAddress.Text) Then
                '住所が未入力の場合
                Me.textAddress.Focus()
            Else
                Me.textCustomerName.Focus()
            End If

            ' Registered on load rather than in the constructor, so it only happens once the
            ' control is live outside design mode.
            AddTextCompositionManagerHandler()
        End If
    End Sub

#End Region

#Region " 顧客検索処理 "

    ''' <summary>顧客検索処理</summary>
    ''' <remarks>
    ''' ステップコードは詳細仕様書 5.1.2 共通部品のA～を参照
    ''' </remarks>
    Public Sub CustomerSearch()
        ' The wait cursor is cleared in Finally whether the search succeeds, times out or throws.
        Mouse.OverrideCursor = Cursors.Wait
        Try
            'ステップコード[A]
            '顧客クラス / 検索クラス インスタンス作成
            Dim customer As Customer = _ViewModel.GetCustomer()
            ' The codes are copied into the searcher before the view model's copies are cleared,
            ' so they still apply to this query but do not carry over to the next search.
            Dim searcher As New CustomerSearcher(customer) With {.CustomerCode = _ViewModel.CustomerCode,
                                                                 .GroupCode = _ViewModel.GroupCode}
            '顧客番号は検索には使わない
            _ViewModel.CustomerCode = Nothing
            _ViewModel.GroupCode = Nothing

            '利用客注文画面では利用客のみ検索対象
            '電話番号入力画面では利用客以外も検索対象
            Dim type As CustomerType = _ViewModel.CustomerType
            ' The setting overrides the view model's type and widens the search to all customer
            ' types.
            If SystemInfo.IsSearchCustomerAllType Then
                'STOCK利用客画面では利用客検索時、依頼者と集荷先も対象にする
                type = dss.Business.CustomerType.All
            End If

            Using cmd As MySql.Data.MySqlClient.MySqlCommand = searcher.GetCustomerList(type)
                Using table As DataTable = searcher.GetDataTable(cmd)
                    'ステップコード[B]
                    If table.Rows.Count = 1 Then
                        '[B-1]
                        customer = searcher.GetCustomer(table.Rows(0))
                        ' A single match is applied without showing any dialog.
                        _ViewModel.Customer = customer

                    ElseIf table.Rows.Count > 0 Then
                        '[B-2]
                        '件数制限チェック及び、件数制限以内に納める
                        '顧客検索結果件数が制限件数を超えていた場合、メッセージボックス表示
                        '一覧を開始すると【件数制限】の件数以内でソートし検索結果を表示
                        If String.IsNullOrEmpty(customer.Name) AndAlso
                           String.IsNullOrEmpty(customer.Address) AndAlso
                           String.IsNullOrEmpty(customer.SubAddress) AndAlso
                           String.IsNullOrEmpty(customer.Branch) AndAlso
                           String.IsNullOrEmpty(customer.Post) AndAlso
                           String.IsNullOrEmpty(customer.Telephone) AndAlso
                           String.IsNullOrEmpty(customer.Person) AndAlso
                           String.IsNullOrEmpty(customer.Note) Then
                            '集荷先電話番号で検索している場合
                            'フリーワード検索にする
                            searcher.HasAddress = True
                            ' With every text field of the entered customer blank, the query is
                            ' rebuilt with the name and address flags switched on, and the
                            ' resulting table replaces the first one.
                            searcher.HasName = True
                            Using sqlCmd = searcher.GetCustomerList(type)
                                Using t = searcher.GetDataTable(sqlCmd)
                                    ' SetLimit receives the current window handle and the table
                                    ' before it is shown, so any row-count limit is applied first.
                                    searcher.SetLimit(WindowHelper.GetCurrentWindowHandle, t)
                                    ShowSearchWindow(customer, t)
                                    t.Reset()
                                End Using
                            End Using
                        Else
                            ' Otherwise the original result table is limited and shown as is.
                            searcher.SetLimit(WindowHelper.GetCurrentWindowHandle, table)
                            ShowSearchWindow(customer, table)
                        End If
                    Else
                        'ステップコード[C]
                        If SystemInfo.IsValidateDuplicateCustomer Then
                            '直ちに重複検索を行い、確認処理を行う
                            ValidateDuplicate(customer)
                        Else
                            'メッセージボックスを表示し、　詳細仕様書5.1.2 共通部品のCへ制御を移す
                            Dim owner As New Window() With {.Topmost = True}
                            ' A temporary Topmost window acts as the owner so the message box
                            ' appears in front, and it is closed once the box returns.
                            MessageBox.Show(owner, "該当する顧客は見つかりませんでした。", "顧客検索")
                            owner.Close()
                        End If
                    End If

                    ' Runs after all three branches, so the table is reset whether or not the user
                    ' selected a customer.
                    table.Reset()
                End Using
            End Using
        Catch ex As TimeoutException
            ' Only timeouts are caught here; any other exception propagates, after the Finally
            ' block has closed the menu and restored the cursor.
            Dim owner As New Window With {.Topmost = True}
            MessageBox.Show(owner, "ネットワークの接続に時間がかかっております。再度お試しください。", "ネットワークエラー", MessageBoxButton.OK, MessageBoxImage.Exclamation)
            owner.Close()
        Finally
            ' Closing the search menu after every search attempt returns focus handling to the
            ' main fields.
            Me.menuSearch.IsOpen = False
            Mouse.OverrideCursor = Nothing
        End Try
    End Sub

    ''' <summary>検索メニュー表示処理</summary>
    Private Sub ShowCustomerCode(sender As Object, e As RoutedEventArgs)
        ' Bound to ShowCustomerCodeCommand; ShowGroupCode does the same for ShowGroupCodeCommand
        ' with the group code box.
        Me.menuSearch.IsOpen = True
        Me.textCustomerCode.Focus()
    End Sub

    ''' <summary>検索メニュー表示処理</summary>
    Private Sub ShowGroupCode(sender As Object, e As RoutedEventArgs)
        Me.menuSearch.IsOpen = True
        Me.textGroupCode.Focus()
    End Sub

    ''' <summary>顧客検索ウィンドウ表示</summary>
    ''' <param name="customer">顧客</param>
    ''' <param name="table">表示データ</param>
    Private Sub ShowSearchWindow(customer As Customer, table As DataTable)
        Mouse.OverrideCursor = Cursors.Wait
        Try
            ' The search window gets the partially entered customer, the view model's type and
            ' operator info, and a view over the result table.
            Using w As New CustomerSearchWindow() With {.Customer = customer, .CustomerType = _ViewModel.CustomerType, .OperatorInfo = _ViewModel.OperatorInfo, .Customers = table.DefaultView}
                w.Owner = WindowHelper.GetCurrentWindow()
                ' ShowDialog returns a nullable Boolean, so the customer is replaced only when the
                ' dialog result is True; cancelling leaves the view model unchanged.
                If w.ShowDialog Then
                    _ViewModel.Customer = w.Customer
                End If
            End Using
        Finally
            Mouse.OverrideCursor = Nothing
        End Try
    End Sub

    Public Function ValidateDuplicate(customer As Customer) As Boolean
        ' Nothing to compare against, so an empty customer counts as validated without querying.
        If customer.IsEmpty Then
            Return True
        End If
        Dim result As Boolean = False
        ' Duplicates are looked up from the entered customer's own data.
        Dim table As DataTable = New CustomerDuplicateSearcher(customer).GetCustomers()
        If (Not table.AsEnumerable.Any) Then
            Dim owner As New Window() With {.Topmost = True}
            MessageBox.Show(owner, "該当する顧客および重複する顧客は見つかりませんでした。", "顧客検索")
            owner.Close()
            ' When no duplicate exists the check passes after the message.
            result = True
        Else
            Using wind As New CustomerDuplicateWindow() With {.OperatorInfo = _ViewModel.OperatorInfo, .Customers = table.DefaultView}
                If wind.ShowDialog Then
                    ' An Id of 0 means the dialog was accepted without choosing an existing
                    ' customer, so the entered data stays in place.
                    If wind.Customer.Id <> 0 Then
                        Dim selected As Customer = wind.Customer
                        ' The selected record is given this control's customer type and an order
                        ' number for that type before it replaces the view model's customer.
                        selected.CustomerType = Me.CustomerType
                        selected.SetOrderNo(_ViewModel.CustomerType)
                        Me._ViewModel.Customer = selected
                    End If
                    ' True means the user confirmed the dialog with or without a selection; False
                    ' only when the dialog is cancelled.
                    result = True
                End If
            End Using
        End If

        Return result
    End Function

#End Region

#Region " お客様名・フリガナ・読み・電話番号確定後　フォーカス移動 "
    ''' <summary>お客様名・フリガナ・読み・電話番号確定後　フォーカス移動</summary>
    Private Sub comboPerson_KeyUp(sender As Object, e As KeyEventArgs) Handles comboPerson.KeyUp
        ' During text composition, keys belong to the input method, not to navigation.
        If _InputStatus Then Return
        Dim combo As ComboBox = DirectCast(sender, ComboBox)
        ' With the drop-down open, arrow keys move through its items instead of changing focus.
        If combo.IsDropDownOpen Then Return
        If _keyFocus Then
            _keyFocus = False
            e.Handled = True
            Return
        End If

        ' Up goes to the branch field and Down to the note field; the GotFocus handlers of those
        ' fields set _keyFocus, so the first KeyUp after coming back to this combo is swallowed.
        If e.Key = Key.Up Then
            e.Handled = True
            Keyboard.Focus(Me.textBranch)
        End If
        If e.Key = Key.Down Then
            e.Handled = True
            Keyboard.Focus(Me.textNote)
        End If
    End Sub

    ''' <summary>お客様名・フリガナ・読み・電話番号確定後　フォーカス移動</summary>
    Private Sub comboTel_PreviewKeyDown(sender As Object, e As KeyEventArgs) Handles comboTel.PreviewKeyDown
        ' With the setting on, Enter in the telephone box moves focus to the search button and is
        ' marked handled, so the combo box does not process it.
        If e.Key = Key.Enter Then
            If SystemInfo.IsEnterFromTelephoneToSearch Then
                Me.buttonSearch.Focus()
                e.Handled = True
            End If
        End If
    End Sub

    ''' <summary>お客様名・フリガナ・読み・電話番号確定後　フォーカス移動</summary>
    Private Sub comboTel_KeyUp(sender As Object, e As KeyEventArgs) Handles comboTel.PreviewKeyUp
        ' Handles PreviewKeyUp, so it runs before the combo box's own KeyUp handling.
        Dim combo As ComboBox = DirectCast(sender, ComboBox)
        If combo.IsDropDownOpen Then Return
        If _keyFocus Then
            _keyFocus = False
            e.Handled = True
            Return
        End If

        ' The order of name and kana depends on RequiredCustomerName: when the name is required,
        ' Up goes to the name and Down to the kana, otherwise the other way round.
        Select Case e.Key
            Case Key.Up
                If _ViewModel.RequiredCustomerName Then
                    Me.textCustomerName.Focus()
                Else
                    Me.textCustomerKana.Focus()
                End If
            Case Key.Down
                If _ViewModel.RequiredCustomerName Then
                    Me.textCustomerKana.Focus()
                Else
                    Me.textCustomerName.Focus()
                End If
        End Select
    End Sub

    Private Sub textBranch_GotFocus(sender As Object, e As RoutedEventArgs) Handles textBranch.GotFocus
        ' Marks that focus arrived here, so the next KeyUp on a combo box is discarded instead of
        ' acting as navigation.
        _keyFocus = True
    End Sub


    Private Sub textNote_GotFocus(sender As Object, e As RoutedEventArgs) Handles textNote.GotFocus
        _keyFocus = True
    End Sub

    Private Sub textCustomerKana_KeyUp(sender As Object, e As KeyEventArgs) Handles textCustomerKana.KeyUp
        _keyFocus = True
    End Sub

    Private Sub textCustomerName_KeyUp(sender As Object, e As KeyEventArgs) Handles textCustomerName.KeyUp
        _keyFocus = True
    End Sub

    ''' <summary>
    ''' Composition start and completed text input give the true input state, which KeyUp and
    ''' PreviewKeyDown do not report reliably.
    ''' </summary>
    Private Sub AddTextCompositionManagerHandler()
        'KeyUpとかPreViewKeyDownでは正確な入力状態が取得できない為

        TextCompositionManager.AddPreviewTextInputStartHandler(Me.comboPerson, New TextCompositionEventHandler(
            Sub(sender As Object, e As TextCompositionEventArgs)
                ' Set when composition starts, so comboPerson_KeyUp stops navigating.
                _InputStatus = True
            End Sub))

        TextCompositionManager.AddPreviewTextInputHandler(Me.comboPerson, New TextCompositionEventHandler(
        Sub(sender As Object, e As TextCompositionEventArgs)
            ' Cleared when the composed text is delivered, which re-enables arrow-key navigation
            ' out of comboPerson.
            _InputStatus = False
        End Sub))
    End Sub

#End Region

End Class

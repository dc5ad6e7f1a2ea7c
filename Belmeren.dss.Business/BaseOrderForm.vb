Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Windows.Forms
Imports Belmeren.Database
Imports Belmeren.dss.Forms2
Imports Belmeren.Mivetia.Common

''' <summary>
''' 伝票画面の基本クラスです。伝票の一覧 (絞り込み後) と表示中の伝票を持ち、
''' ファンクションキーの処理 (Eventer) が呼ぶ操作を用意します。操作の中身は派生クラスが決めます。
''' </summary>
Public Class BaseOrderForm
    Inherits BaseForm

    ''' <summary>依頼主・荷受先・荷届先・請求先の顧客コントロールと支払情報 (SetControls で設定)</summary>
    Protected m_client As CustomerControl
    Protected m_receipt As CustomerControl
    Protected m_deliver As CustomerControl
    Protected m_account As CustomerControl
    Protected m_payment As PaymentControl

    ''' <summary>表示中の伝票の内容</summary>
    Protected _order As New Order()

    ''' <summary>定期便・常駐便の画面で編集している契約</summary>
    Protected _regular As New Regular()

    ''' <summary>立寄先の顧客を探す方法</summary>
    Protected _searchStyle As CustomerSearchStyle

    ''' <summary>顧客コントロール・地図・立寄先・ボタンの連携 (SetControls で顧客と立寄先を渡します)</summary>
    Protected _mediator As New OrderMediator()

    ''' <summary>集配員の呼び名 (システム設定 DriverJapaneseName)</summary>
    Protected m_driverName As String

    ''' <summary>地図 (SetMapControl で請求先の場所に作ります)</summary>
    Protected _mapControl As Belmeren.dss.Map.MapControl

    ''' <summary>
    ''' These are WithEvents fields, so the Handles clauses below are attached to whatever control
    ''' is assigned and detached from the control it replaces.
    ''' </summary>
    Private WithEvents _stopInform As StopAtInformControl
    Private WithEvents _stopAt As StopAtControl

    ''' <summary>
    ''' Each form registers itself with its own mediator before any controls are handed over. The
    ''' driver name stays Nothing when no SystemInfo instance exists, as in the designer.
    ''' </summary>
    Public Sub New()
        _mediator.AddForm(Me)
        If SystemInfo.HasInstance Then
            m_driverName = SystemInfo.Value("DriverJapaneseName")
        End If
    End Sub

    ''' <summary>立寄先を編集するコントロール (立寄先の表示から開きます)</summary>
    Protected Property _stopAtControl As StopAtControl
        Get
            ' This wraps the WithEvents field, so assigning a new editor in SetStopAtControl moves
            ' the Closed, DataTableChanged and Searched handlers to it.
            Return _stopAt
        End Get
        Set(ByVal value As StopAtControl)
            _stopAt = value
        End Set
    End Property

    ''' <summary>立寄先を表示するコントロール (SetControls で設定)</summary>
    Protected ReadOnly Property stopInform As StopAtInformControl
        Get
            Return _stopInform
        End Get
    End Property

    ''' <summary>画面で登録・更新・削除したか (呼び出し元が閉じた後で読みます)</summary>
    <Browsable(False)>
    Public Property IsUpdated As Boolean
        Get
            Return _isUpdated
        End Get
        Protected Set(ByVal value As Boolean)
            _isUpdated = value
        End Set
    End Property
    Private _isUpdated As Boolean

    ''' <summary>入力前の伝票の一覧</summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property OriginOrders As ObservableCollection(Of OrderRow)

    ''' <summary>絞り込み後の伝票の一覧</summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property FilteredInOrders As ObservableCollection(Of OrderRow)

    ''' <summary>表示する伝票</summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property Current As OrderRow

    ''' <summary>表示中の伝票の絞り込み後の一覧での位置 ("03 / 12")。一覧がなければ空です。</summary>
    <Browsable(False)>
    Public ReadOnly Property CurrentIndexString As String
        Get
            ' With no list or no current order the position is empty. For example, Current at
            ' index 2 of 12 orders gives "03 / 12". A Current that is not in the list gives
            ' IndexOf -1, shown as "00 / 12".
            If Current Is Nothing OrElse FilteredInOrders Is Nothing Then
                Return ""
            End If
            Return String.Format("{0:D2} / {1:D2}", FilteredInOrders.IndexOf(Current) + 1, FilteredInOrders.Count)
        End Get
    End Property

    ''' <summary>先頭の伝票かどうか</summary>
    <Browsable(False)>
    Public ReadOnly Property First As Boolean
        Get
            ' This is False whenever the list or Current is missing, so callers can read it before
            ' anything is loaded.
            Return Current IsNot Nothing AndAlso FilteredInOrders IsNot Nothing AndAlso FilteredInOrders.IndexOf(Current) = 0
        End Get
    End Property

    ''' <summary>最後の伝票かどうか</summary>
    <Browsable(False)>
    Public ReadOnly Property Last As Boolean
        Get
            ' Current must sit at the last index. With 5 orders, index 4 gives True.
            Return Current IsNot Nothing AndAlso FilteredInOrders IsNot Nothing AndAlso FilteredInOrders.IndexOf(Current) = FilteredInOrders.Count - 1
        End Get
    End Property

    ''' <summary>地図を表示しているかどうか (地図を持たない画面では常に False)</summary>
    <Browsable(False)>
    Public Overridable ReadOnly Property IsShowMap As Boolean
        Get
            ' A map that was disposed or is hidden behind the customer controls counts as not
            ' shown.
            Return _mapControl IsNot Nothing AndAlso Not _mapControl.IsDisposed AndAlso _mapControl.Visible
        End Get
    End Property

    ''' <summary>表示中の伝票の状態</summary>
    <Browsable(False)>
    Public ReadOnly Property Status As SlipStatus
        Get
            ' _order is created with the form, so this can be read before any order is loaded.
            Return _order.Status
        End Get
    End Property

    ''' <summary>顧客コントロールと支払情報を設定します。</summary>
    Protected Overridable Sub SetControls(ByVal account As CustomerControl, ByVal client As CustomerControl, ByVal deliver As CustomerControl, ByVal payment As PaymentControl, ByVal receipt As CustomerControl)
        ' This overload only stores the controls. The mediator learns of them only through the
        ' six-argument overload.
        m_account = account
        m_client = client
        m_deliver = deliver
        m_payment = payment
        m_receipt = receipt
    End Sub

    ''' <summary>
    ''' 顧客コントロール・支払情報と立寄先の表示を設定し、連携 (地図の経路検索) に渡します。
    ''' </summary>
    Protected Overridable Sub SetControls(ByVal account As CustomerControl, ByVal client As CustomerControl, ByVal deliver As CustomerControl, ByVal payment As PaymentControl, ByVal receipt As CustomerControl, ByVal stopat As StopAtInformControl)
        ' The fields are stored first, then the stop display. The mediator receives the customers
        ' in the order client, receipt, deliver, account, payment, which differs from the
        ' parameter order.
        SetControls(account, client, deliver, payment, receipt)
        _stopInform = stopat
        _mediator.AddCustomers(client, receipt, deliver, account, payment)
        _mediator.AddStopAt(stopat)
    End Sub

    ''' <summary>確認してから変更を取り消し、選択状態に戻します。</summary>
    Public Sub Cancel()
        ' No is the default button. Only Yes returns to the select state, and ChangeToSelect is
        ' empty here unless a screen overrides it.
        If MessageBox.Show(Me, "変更を取り消して入力前の状態に戻します。よろしいですか?", "変更取消確認", MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
            ChangeToSelect()
        End If
    End Sub

    ''' <summary>受付 (登録できる) 状態にします。</summary>
    Public Overridable Sub ChangeToAccept()
    End Sub

    ''' <summary>変更入力状態にします。</summary>
    Public Overridable Sub ChangeToModify()
    End Sub

    ''' <summary>選択状態にします。</summary>
    Public Overridable Sub ChangeToSelect()
    End Sub

    ''' <summary>入力待ち状態にします。</summary>
    Public Overridable Sub ChangeToWait()
    End Sub

    ''' <summary>入力を初期状態に戻します。</summary>
    Public Overridable Sub Clear()
    End Sub

    ''' <summary>表示中の伝票を削除します。</summary>
    Public Overridable Sub DeleteOrder()
    End Sub

    ''' <summary>一覧の次の伝票を表示します。</summary>
    Public Sub MoveNext()
        ' Nothing moves without both a current order and a list.
        If Current Is Nothing OrElse FilteredInOrders Is Nothing Then
            Return
        End If
        Dim index = FilteredInOrders.IndexOf(Current)
        ' At the last index the call returns without SetPageInfo. If Current is not in a non-empty
        ' list, IndexOf gives -1, so the next line moves to the first order.
        If index >= FilteredInOrders.Count - 1 Then
            Return
        End If
        Current = FilteredInOrders(index + 1)
        SetPageInfo()
    End Sub

    ''' <summary>一覧の前の伝票を表示します。</summary>
    Public Sub MovePrevious()
        If Current Is Nothing OrElse FilteredInOrders Is Nothing Then
            Return
        End If
        ' Index 0, or -1 when Current is not in the list, stops the move, so the first order never
        ' wraps to the last.
        Dim index = FilteredInOrders.IndexOf(Current)
        If index <= 0 Then
            Return
        End If
        Current = FilteredInOrders(index - 1)
        SetPageInfo()
    End Sub

    ''' <summary>伝票を移ったときに表示を選択状態に戻します。</summary>
    Protected Overridable Sub SetPageInfo()
        ' MoveNext and MovePrevious both end here after changing Current, so an override decides
        ' what a page change refreshes.
        ChangeToSelect()
    End Sub

    ''' <summary>伝票の請求書 (都度請求) を印刷します。</summary>
    Public Overridable Sub PrintBill()
    End Sub

    ''' <summary>新しい伝票を登録します。</summary>
    Public Overridable Sub Regist()
    End Sub

    ''' <summary>配車指示 (手配依頼) の画面を開きます。</summary>
    Public Overridable Sub RequestTranport()
    End Sub

    ''' <summary>荷受先から荷届先への道順を Google マップで調べます。</summary>
    Public Sub SearchHand()
        ' This reads m_receipt and m_deliver directly, so SetControls must have set both before
        ' the call.
        Belmeren.dss.Map.GoogleMaps.SearchRoute(m_receipt.FullAddress, m_deliver.FullAddress)
    End Sub

    ''' <summary>地図に替えて請求先と支払情報を表示します。caption は地図ボタンの文字です。</summary>
    Public Sub SetAccountControl(ByVal caption As String)
        ' Layout is suspended while controls swap. Finally resumes it even if Show throws.
        SuspendLayout()
        Try
            ' The account and payment controls take over the map's tab positions only when a live
            ' map exists. Otherwise their tab order is left as it was.
            If _mapControl IsNot Nothing AndAlso Not _mapControl.IsDisposed Then
                _mapControl.Hide()
                m_account.TabIndex = _mapControl.TabIndex
                m_payment.TabIndex = _mapControl.TabIndex + 1
            End If
            m_account.Show()
            m_payment.Show()
            SetMapButtonText(caption)
        Finally
            ResumeLayout()
        End Try
    End Sub

    ''' <summary>依頼主の配送履歴を表示します。</summary>
    Public Overridable Sub SetHistoryControl()
    End Sub

    ''' <summary>
    ''' 請求先と支払情報に替えて地図を表示します。地図がなければ請求先から支払情報までの場所に作り、連携に渡します。
    ''' caption は地図ボタンの文字です。請求先のない画面では何もしません。
    ''' </summary>
    Public Overridable Sub SetMapControl(ByVal caption As String)
        ' The map is placed in the account control's container, so without one there is nowhere to
        ' put it.
        If m_account Is Nothing OrElse m_account.Parent Is Nothing Then
            Return
        End If
        SuspendLayout()
        Try
            ' The map is built once and reused while it is not disposed. Later calls only toggle
            ' visibility.
            If _mapControl Is Nothing OrElse _mapControl.IsDisposed Then
                _mapControl = New Belmeren.dss.Map.MapControl(OperatorInfo) With {.Dock = DockStyle.Fill, .Margin = New Padding(0), .TabIndex = m_account.TabIndex}
                If SystemInfo.HasInstance Then
                    ' Routing settings are read only when a SystemInfo instance exists.
                    _mapControl.RouteConfig = Belmeren.dss.Map.RouteConfigFactory.Create()
                End If
                Dim table = TryCast(m_account.Parent, TableLayoutPanel)
                If table Is Nothing Then
                    m_account.Parent.Controls.Add(_mapControl)
                Else
                    ' The map spans from the account cell down past the payment control. For
                    ' example, with account at row 2 (span 1) and payment at row 3 (span 2), rows
                    ' = Max(1, 3 + 2 - 2) = 3, so rows 2 to 4 are covered. Max keeps the account's
                    ' own span if payment sits higher.
                    Dim cell = table.GetCellPosition(m_account)
                    Dim rows = table.GetRowSpan(m_account)
                    If m_payment IsNot Nothing AndAlso m_payment.Parent Is table Then
                        rows = Math.Max(rows, table.GetCellPosition(m_payment).Row + table.GetRowSpan(m_payment) - cell.Row)
                    End If
                    table.Controls.Add(_mapControl, cell.Column, cell.Row)
                    table.SetRowSpan(_mapControl, rows)
                End If
                ' Only a newly built map is given to the mediator, so a reused map is not added
                ' twice.
                _mediator.AddMap(_mapControl)
            End If
            m_account.Hide()
            If m_payment IsNot Nothing Then
                m_payment.Hide()
            End If
            _mapControl.Show()
            SetMapButtonText(caption)
        Finally
            ResumeLayout()
        End Try
    End Sub

    ''' <summary>
    ''' 地図の経路検索が終わったとき: 経路の距離 (km) を契約の距離と画面の距離の欄 (地図の外の numDistance、
    ''' 登録・更新はここから読みます) にし、再 (再検索) が掛けた地図のロックを外します。
    ''' </summary>
    Protected Overridable Sub m_mapControl_EndSearch(ByVal sender As Object, ByVal e As EventArgs)
        ' The handler does nothing until a map exists. The distance goes first to _regular, then
        ' to every ExGcNumber named numDistance anywhere in the form, because Find searches all
        ' children.
        If _mapControl IsNot Nothing Then
            _regular.Distance = _mapControl.Distance
            ' Contains excludes boxes inside the map, so the map's own distance field is left
            ' alone.
            For Each box In Controls.Find("numDistance", True).OfType(Of Belmeren.Tools.Controls2.ExGcNumber)().Where(Function(c) Not _mapControl.Contains(c))
                box.Value = _regular.Distance
            Next
            ' Clearing the lock lets the map raise its next search.
            _mapControl.LockSearchEvent = False
        End If
    End Sub

    Private Sub SetMapButtonText(ByVal caption As String)
        ' Without a map button the caption is dropped silently.
        If _mediator.MapButton IsNot Nothing Then
            _mediator.MapButton.Text = caption
        End If
    End Sub

    ''' <summary>立寄先の表示の「表示」ボタン: 立寄先を編集するコントロールを開きます。</summary>
    Private Sub _stopInform_ButtonShowClicked(ByVal sender As Object, ByVal e As EventArgs) Handles _stopInform.ButtonShowClicked
        SetStopAtControl(_stopInform.IsRegular)
    End Sub

    ''' <summary>
    ''' 立寄先を編集するコントロールを、立寄先の表示の場所から荷届先と料金の場所まで広げて開きます
    ''' (それらは SetControlsVisibled(False) で隠します)。表示している立寄先を引き継ぎます。
    ''' </summary>
    Protected Overridable Sub SetStopAtControl(ByVal isRegular As Boolean)
        ' Screens without a stop display never open the editor.
        If _stopInform Is Nothing Then
            Return
        End If
        SuspendLayout()
        Try
            ' The other fields are hidden before the editor is built, so it can take their cells.
            SetControlsVisibled(False)
            _stopInform.EventLock = True
            If _stopAtControl Is Nothing OrElse _stopAtControl.IsDisposed Then
                _stopAtControl = New StopAtControl() With {.CustomerSearchStyle = _searchStyle, .Dock = DockStyle.Fill, .OperatorInfo = OperatorInfo, .TabIndex = _stopInform.TabIndex}
                ' A fresh editor starts its own grid data only when the display has no rows.
                ' Otherwise the display's table is handed over below.
                If _stopInform.Table Is Nothing OrElse _stopInform.Table.Rows.Count = 0 Then
                    _stopAtControl.SetGridData()
                End If
                Dim table = TryCast(_stopInform.Parent, TableLayoutPanel)
                If table Is Nothing Then
                    _stopInform.Parent.Controls.Add(_stopAtControl)
                Else
                    Dim cell = table.GetCellPosition(_stopInform)
                    table.Controls.Add(_stopAtControl, cell.Column, cell.Row)
                    ' Spans are capped at 3 and at the cells left. For example, in a 4-column
                    ' table with the display at column 2, the column span is Min(3, 2) = 2.
                    table.SetColumnSpan(_stopAtControl, Math.Min(3, table.ColumnCount - cell.Column))
                    table.SetRowSpan(_stopAtControl, Math.Min(3, table.RowCount - cell.Row))
                End If
            End If
            ' Each opening refreshes the regular flag, the stop table (only when the display has
            ' rows) and the order id, so a reused editor shows current data.
            _stopAtControl.IsRegular = isRegular
            If _stopInform.Table IsNot Nothing AndAlso _stopInform.Table.Rows.Count > 0 Then
                _stopAtControl.Table = _stopInform.Table
            End If
            _stopAtControl.OrderId = _order.OrderId
            _stopAtControl.Show()
            _stopInform.EventLock = False
        Finally
            ResumeLayout()
        End Try
    End Sub

    ''' <summary>立寄先の編集を閉じたとき: 隠した欄を戻し、編集した立寄先を表示します。</summary>
    Private Sub _stopAt_Closed(ByVal sender As Object, ByVal e As EventArgs) Handles _stopAt.Closed
        ' Hiding the editor and showing the other fields again reverses SetStopAtControl. The
        ' edited table is then copied back to the display.
        SuspendLayout()
        Try
            _stopAtControl.Hide()
            SetControlsVisibled(True)
            _stopInform.Table = _stopAtControl.Table
        Finally
            ResumeLayout()
        End Try
    End Sub

    ''' <summary>立寄先を編集したとき: 表示と地図の立寄地点を新しくします。</summary>
    Private Sub _stopAt_DataTableChanged(ByVal sender As Object, ByVal e As EventArgs) Handles _stopAt.DataTableChanged
        _stopInform.Table = _stopAtControl.Table
        ' Map stop points are refreshed only while a live map exists.
        If _mapControl IsNot Nothing AndAlso Not _mapControl.IsDisposed Then
            _mapControl.SetStopAtPoint(_stopAtControl.GetAddresses())
        End If
    End Sub

    ''' <summary>立寄先の編集で経路検索を求められたとき</summary>
    Private Sub _stopAt_Searched(ByVal sender As Object, ByVal e As EventArgs) Handles _stopAt.Searched
        ' The display gets the edited table before the route search. The mediator was given this
        ' display in SetControls.
        _stopInform.Table = _stopAtControl.Table
        _mediator.SearchRoute()
    End Sub

    ''' <summary>依頼主と荷受先を入れ替えます。</summary>
    Public Overridable Sub SwapClientRecipt()
        m_client.Swap(m_receipt)
    End Sub

    ''' <summary>荷受先と荷届先を入れ替えます。</summary>
    Public Overridable Sub SwapReciptDeliver()
        m_receipt.Swap(m_deliver)
    End Sub

    ''' <summary>伝票を更新します。isFix が True なら確定します。</summary>
    Public Overridable Sub UpdateData(Optional ByVal isFix As Boolean = True)
    End Sub

    ''' <summary>登録する伝票 (契約) の登録クラスを作ります (画面が実装します)。</summary>
    Protected Overridable Function CreateRegister() As OrderRegister
        ' The default returns Nothing, so callers get no register on screens that do not override
        ' it.
        Return Nothing
    End Function

    ''' <summary>荷届先側と料金の欄を表示するか隠します (画面が実装します)。</summary>
    Protected Overridable Sub SetControlsVisibled(ByVal visible As Boolean)
    End Sub

    ''' <summary>契約 (_regular) を画面に表示します (画面が実装します)。</summary>
    Protected Overridable Sub SetDataToControl()
    End Sub

    ''' <summary>画面の入力を契約 (_regular) に移します (画面が実装します)。</summary>
    Protected Overridable Sub SetRegular()
    End Sub

    ''' <summary>パターンの選択欄で、そのパターンを選びます。</summary>
    Protected Sub SetComboPatternSelectedItem(ByVal comboBox As ComboBox, ByVal patternId As Integer)
        ' SelectedValue is matched against the combo's ValueMember, so the combo must be bound for
        ' this to select an item.
        comboBox.SelectedValue = patternId
    End Sub

    ''' <summary>登録の前に入力を確かめます。誤りがあれば知らせて False を返します。</summary>
    Protected Overridable Function IsValidate() As Boolean
        ' AndAlso stops at the first failure, so at most one message appears. The order is: open
        ' editor, fixed customers, chosen customers, date and time, price.
        Return ValidateControl() AndAlso ValidateCustomerFixed() AndAlso ValidateCustomer() AndAlso ValidateDateTime() AndAlso ValidatePrice()
    End Function

    ''' <summary>立寄先の編集が開いている間は登録できません。</summary>
    Protected Function ValidateControl() As Boolean
        ' Only a visible editor blocks registration. A hidden or missing one passes.
        If _stopAtControl IsNot Nothing AndAlso _stopAtControl.Visible Then
            MessageBox.Show(Me, "立寄先の設定が開いている間は、この処理を実行できません。" & vbCrLf & "立寄先コントロールを閉じてください。", "登録エラー")
            Return False
        End If
        Return True
    End Function

    ''' <summary>依頼主・荷受先・荷届先 (あるもの) が確定されているか</summary>
    Protected Overridable Function ValidateCustomerFixed() As Boolean
        ' Customer controls that are Nothing are skipped. The account is not checked for the fixed
        ' state here, only in ValidateCustomer.
        For Each control In {m_client, m_receipt, m_deliver}
            If control IsNot Nothing AndAlso control.EditState <> EditState.Fixed Then
                MessageBox.Show(Me, BizMessageText.WarnNotFixed, "伝票登録", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>依頼主・荷受先・荷届先・請求先 (あるもの) が選ばれているか。最初の誤りを知らせます。</summary>
    Protected Overridable Function ValidateCustomer() As Boolean
        ' The checks run in the order client, receipt, deliver, account, and only the first
        ' failing control's ErrorMessage is shown.
        For Each control In {m_client, m_receipt, m_deliver, m_account}
            If control IsNot Nothing AndAlso Not control.ValidateInput() Then
                MessageBox.Show(Me, control.ErrorMessage, "入力エラー", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>日時の入力を確かめます (日時の欄を持つ画面が実装します)。</summary>
    Protected Overridable Function ValidateDateTime() As Boolean
        ' These checks accept by default.
        Return True
    End Function

    ''' <summary>金額の入力を確かめます (金額の欄を持つ画面が実装します)。</summary>
    Protected Overridable Function ValidatePrice() As Boolean
        Return True
    End Function

    ''' <summary>契約から作った伝票 (削除されていないもの) があるか</summary>
    Protected Function ValidateOrderExists(ByVal regularId As Integer) As Boolean
        ' A count of 0 gives False, and any positive count gives True. The connection is disposed
        ' when Using ends.
        Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
            Return Convert.ToInt32(db.ExecuteScalar(RegularSelector.GetRegularExistsOrder(regularId))) > 0
        End Using
    End Function

    ''' <summary>請求先が月極 (月締請求・月締集金) の顧客か。そうでなければ知らせて False です。</summary>
    Protected Function ValidateMonthAccount(ByVal customerId As Integer) As Boolean
        Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
            ' Any returned row means the account is monthly. The warning is shown only after the
            ' connection is closed.
            If db.GetDataTable(RegularSelector.GetAccountIsMonthly(customerId)).Rows.Count > 0 Then
                Return True
            End If
        End Using
        MessageBox.Show(Me, BizMessageText.WarnNotMonthlyAccount, "登録エラー", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Return False
    End Function

    ''' <summary>
    ''' 契約期間を確かめます: 両方の日付があり、開始日が終了日より後でないこと。isUpdate (登録済みの契約) で
    ''' 契約期間中なら、登録されている期間より短くできません。
    ''' </summary>
    Protected Function ValidateContract(ByVal dateFrom As Belmeren.Tools.Controls2.ExGcDate, ByVal dateTo As Belmeren.Tools.Controls2.ExGcDate, ByVal isUpdate As Boolean) As Boolean
        ' A missing date focuses the start date, as every failure here does.
        If Not dateFrom.Value.HasValue OrElse Not dateTo.Value.HasValue Then
            MessageBox.Show(Me, BizMessageText.WarnNotSetContractDate, "登録エラー", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            dateFrom.Focus()
            Return False
        End If
        ' Only the date parts are compared, so a contract starting and ending on the same day
        ' passes.
        If dateFrom.Value.Value.Date > dateTo.Value.Value.Date Then
            MessageBox.Show(Me, BizMessageText.WarnInvalidContractSchedule, "登録エラー", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            dateFrom.Focus()
            Return False
        End If
        ' For an update, the registered period is checked only when GetRegularPeriod returns rows.
        ' The registered row is then read again on the same connection.
        If isUpdate Then
            Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
                If db.GetDataTable(RegularSelector.GetRegularPeriod(_regular.RegularId)).Rows.Count > 0 Then
                    Dim row = db.GetDataTable(RegularSelector.GetRegular(_regular.RegularId)).Rows(0)
                    ' The contract may not shrink. If it was registered as day 1 to day 30, a new
                    ' start of day 5 or a new end of day 20 fails, while moving the start earlier
                    ' or the end later passes.
                    If dateFrom.Value.Value.Date > row.ToDateTime("begin_date").Date OrElse dateTo.Value.Value.Date < row.ToDateTime("end_date").Date Then
                        MessageBox.Show(Me, BizMessageText.WarnShortenContract, "登録エラー", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        dateFrom.Focus()
                        Return False
                    End If
                End If
            End Using
        End If
        Return True
    End Function

    ''' <summary>
    ''' The mediator, map and stop editor are released only when disposing. Finally runs the base
    ''' Dispose even if one of them throws.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                _mediator.Dispose()
                If _mapControl IsNot Nothing Then
                    _mapControl.Dispose()
                End If
                If _stopAtControl IsNot Nothing Then
                    _stopAtControl.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class

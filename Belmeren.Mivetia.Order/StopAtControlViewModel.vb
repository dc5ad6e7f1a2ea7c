' Backs the control where the stop-at points of an order are entered and listed. The constructor
' creates a CustomerViewModel and a ScheduleViewModel, which hold the stop being typed in. Add
' copies them into a new row of StopAtList, whose DataTable DataTableFactory builds for OrderId.
' Edit copies a selected row into a StopatWindow and writes the result back. Any change in the
' list, and any property change of the customer view model, runs SetIsEnabled, which recomputes
' Count and the IsAdd, IsChange and IsDelete flags. After each add, delete or edit, SetOrderNo
' renumbers the rows 1 to n in order_no.
Imports Livet
Imports System.Data
Imports Belmeren.dss.Business
Imports Belmeren.dss.Forms2
Imports Belmeren.Database
Imports Belmeren.Tools
Imports Belmeren.Tools.Presentation
Imports Belmeren.Tools.Utilities

''' <summary>
''' 立寄り情報入力コントロールのビューモデルクラス
''' </summary>
''' <remarks></remarks>
Public NotInheritable Class StopAtControlViewModel
    Inherits ViewModel

    '***************************************************************************************
    'フィールドを定義
    '***************************************************************************************

    Private _AfterEdit As Boolean

    Private _Count As Integer

    ''' <summary>
    ''' Kept here and also pushed into the stop-at customer view model by the ClientViewModel
    ''' setter; Edit hands it to StopatWindow.
    ''' </summary>
    Private _ClientViewModel As CustomerViewModel

    ''' <summary>
    ''' Its property changes are observed by the weak listener from SetHelperBindNotifyChanged,
    ''' which is bound to the instance created in the constructor.
    ''' </summary>
    Private WithEvents _CustomerViewModel As CustomerViewModel

    Private _DataItem As DataRowView

    Private _DeliverScheduleViewModel As ScheduleViewModel

    Private _EditCommand As RelayCommand

    Private _IsAdd As Boolean

    Private _IsChange As Boolean

    Private _IsDelete As Boolean

    Private _IsStopAtBoth As Boolean

    Private _IsStopAtDeliver As Boolean

    Private _IsStopAtReceipt As Boolean

    Private _OperatorInfo As OperatorInfo

    Private _OrderId As Integer

    ''' <summary>
    ''' Because the field is WithEvents, assigning it unhooks OnListChanged from the previous view
    ''' and hooks it to the new one, so Count and the flags follow row changes.
    ''' </summary>
    Private WithEvents _StopAtList As DataView

    '***************************************************************************************
    'コンストラクタ、デストラクタを定義
    '***************************************************************************************

    Public Sub New(ByVal operatorInfo As OperatorInfo)
        ' Must run first: the ClientViewModel setter, SetIsEnabled and the weak listener all
        ' dereference _CustomerViewModel.
        SetViewModels(operatorInfo)
        Me.OperatorInfo = operatorInfo
        ' The deliver flag is the default stop type; Clear restores the same default.
        IsStopAtDeliver = True

        ' The listener attaches to the CustomerViewModel created above; assigning a different
        ' CustomerViewModel later leaves it listening to the first one.
        SetHelperBindNotifyChanged()
    End Sub

    Protected Overrides Sub Dispose(disposing As Boolean)
        MyBase.Dispose(disposing)
        ' Detaches the command's action, so the command no longer calls into this instance after
        ' disposal.
        If _EditCommand IsNot Nothing AndAlso _EditCommand.ExecuteAction IsNot Nothing Then _EditCommand.ExecuteAction = Nothing
        If _OperatorInfo IsNot Nothing Then _OperatorInfo = Nothing
    End Sub

    '***************************************************************************************
    'プロパティを定義
    '***************************************************************************************

    ''' <summary>
    ''' 「保存後」かを取得または設定します。
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property AfterEdit As Boolean
        Get
            Return _AfterEdit
        End Get
        Set(value As Boolean)
            If _AfterEdit <> value Then
                _AfterEdit = value
                RaisePropertyChanged(NameOf(AfterEdit))
            End If
        End Set
    End Property

    ''' <summary>
    ''' 現在の立ち寄り件数
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Count As Integer
        Get
            Return _Count
        End Get
        Private Set(value As Integer)
            If _Count <> value Then
                _Count = value
                RaisePropertyChanged(NameOf(Count))
            End If
        End Set
    End Property

    Public Property ClientViewModel As CustomerViewModel
        Get
            Return _ClientViewModel
        End Get
        Set(value As CustomerViewModel)
            _ClientViewModel = value
            ' Requires CustomerViewModel to be set already, which the constructor guarantees; the
            ' same client object is forwarded to the stop-at customer view model.
            _CustomerViewModel.ClientViewModel = value
            RaisePropertyChanged(NameOf(ClientViewModel))
        End Set
    End Property

    ''' <summary>
    ''' 立ち寄りの顧客情報コントロールのビューモデルを取得または設定します。
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property CustomerViewModel As CustomerViewModel
        Get
            Return _CustomerViewModel
        End Get
        Set(value As CustomerViewModel)
            _CustomerViewModel = value
            RaisePropertyChanged(NameOf(CustomerViewModel))
        End Set
    End Property

    ''' <summary>
    ''' 選択された行を取得または設定します。
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property DataItem As DataRowView
        Get
            Return _DataItem
        End Get
        Set(value As DataRowView)
            _DataItem = value
            RaisePropertyChanged(NameOf(DataItem))
        End Set
    End Property

    ''' <summary>
    ''' 立ち寄りの指定時刻コントロールのビューモデルを取得または設定します。
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property DeliverScheduleViewModel As ScheduleViewModel
        Get
            Return _DeliverScheduleViewModel
        End Get
        Set(value As ScheduleViewModel)
            _DeliverScheduleViewModel = value
            RaisePropertyChanged(NameOf(DeliverScheduleViewModel))
        End Set
    End Property

    Public Property EditCommand As RelayCommand
        Get
            ' Created lazily with no action. The setter raises no PropertyChanged, so bindings
            ' that already read the command do not see a replacement.
            If _EditCommand Is Nothing Then
                _EditCommand = New RelayCommand(Nothing)
            End If
            Return _EditCommand
        End Get
        Set(value As RelayCommand)
            If Not Equals(_EditCommand, value) Then
                _EditCommand = value
            End If
        End Set
    End Property

    Public Property IsAdd As Boolean
        Get
            Return _IsAdd
        End Get
        Set(value As Boolean)
            If _IsAdd <> value Then
                _IsAdd = value
                RaisePropertyChanged(NameOf(IsAdd))
            End If
        End Set
    End Property

    Public Property IsChange As Boolean
        Get
            Return _IsChange
        End Get
        Set(value As Boolean)
            If _IsChange <> value Then
                _IsChange = value
                RaisePropertyChanged(NameOf(IsChange))
            End If
        End Set
    End Property

    Public Property IsDelete As Boolean
        Get
            Return _IsDelete
        End Get
        Set(value As Boolean)
            If _IsDelete <> value Then
                _IsDelete = value
                RaisePropertyChanged(NameOf(IsDelete))
            End If
        End Set
    End Property

    Public Property IsStopAtBoth As Boolean
        Get
            Return _IsStopAtBoth
        End Get
        Set(value As Boolean)
            If _IsStopAtBoth <> value Then
                _IsStopAtBoth = value
                RaisePropertyChanged(NameOf(IsStopAtBoth))
            End If
        End Set
    End Property

    Public Property IsStopAtDeliver As Boolean
        Get
            Return _IsStopAtDeliver
        End Get
        Set(value As Boolean)
            If _IsStopAtDeliver <> value Then
                _IsStopAtDeliver = value
                RaisePropertyChanged(NameOf(IsStopAtDeliver))
            End If
        End Set
    End Property

    Public Property IsStopAtReceipt As Boolean
        Get
            Return _IsStopAtReceipt
        End Get
        Set(value As Boolean)
            If _IsStopAtReceipt <> value Then
                _IsStopAtReceipt = value
                RaisePropertyChanged(NameOf(IsStopAtReceipt))
            End If
        End Set
    End Property

    Public Property OperatorInfo As OperatorInfo
        Get
            Return _OperatorInfo
        End Get
        Private Set(value As OperatorInfo)
            _OperatorInfo = value
        End Set
    End Property

    ''' <summary>
    ''' 受注IDを取得または設定します。
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property OrderId As Integer
        Get
            Return _OrderId
        End Get
        Set(value As Integer)
            If _OrderId <> value Then
                _OrderId = value
                RaisePropertyChanged(NameOf(OrderId))
            End If
        End Set
    End Property

    ''' <summary>
    ''' 立ち寄り先情報を取得または設定します。
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property StopAtList As DataView
        Get
            Return _StopAtList
        End Get
        Set(value As DataView)
            _StopAtList = value
            RaisePropertyChanged(NameOf(StopAtList))
            ' Setting the view, including to Nothing, recomputes Count and the button flags at
            ' once.
            SetIsEnabled()
        End Set
    End Property

    ''' <summary>
    ''' 取得した立ち寄り情報を取得します。
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property TemporaryCustomer As Customer
        Get
            ' Returns the customer currently being typed in, not a row of the list.
            Return _CustomerViewModel.Customer
        End Get
    End Property

    '***************************************************************************************
    'イベントとイベントメソッドを定義
    '***************************************************************************************

    ''' <summary>
    ''' 立ち寄りリスト変更イベント処理を定義します。
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub OnListChanged(sender As Object, e As System.ComponentModel.ListChangedEventArgs) Handles _StopAtList.ListChanged
        ' Runs for every change the view reports, such as a row added by Add or removed by Delete.
        SetIsEnabled()
    End Sub

    '***************************************************************************************
    'メソッドを定義
    '***************************************************************************************

    ''' <summary>
    ''' 立ち寄り先をリストに追加します。
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Add() As Boolean
        ' Loads the stored stops for OrderId on first use, so the new stop is appended to the
        ' saved stops and not to an empty list.
        If StopAtList Is Nothing Then SetGridData()
        With StopAtList.Table
            ' Rows.Add with no values attaches a row holding column defaults, and the fields are
            ' filled in afterwards.
            Dim row = .Rows.Add()
            ' Besides the customer fields, SetRowFromCustomer writes the stop type from the
            ' IsStopAt flags, and it clears the Customer it was given after copying.
            SetRowFromCustomer(row, Me.CustomerViewModel.Customer)
            SetRowFromScheduler(row, DeliverScheduleViewModel.Scheduler)
            ' Numbers rows by their position in the table and skips deleted ones; SetOrderNo
            ' renumbers again once deleted rows are gone.
            For i = 0 To .Rows.Count - 1
                If .Rows(i).RowState <> DataRowState.Deleted Then .Rows(i).Item("order_no") = i + 1
            Next

            ' Commits the new row and drops any rows still marked deleted, so SetOrderNo works on
            ' live rows only.
            .AcceptChanges()
            SetOrderNo()

            '初期化
            Me.CustomerViewModel.Customer = New Customer
            DeliverScheduleViewModel.Clear()
        End With
        ' Always True; the limit of ten rows is enforced only through IsAdd.
        Return True
    End Function

    ''' <summary>
    ''' 入力したデータをクリアします。
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Clear()
        Me.CustomerViewModel.Customer = New Customer
        Me.CustomerViewModel.IsEqualClient = False
        DeliverScheduleViewModel.Clear()
        ' Drops the loaded rows; the next Add or SetGridData loads them again from OrderId.
        StopAtList = Nothing
        IsStopAtDeliver = True
        ' Recomputes the flags with the new empty customer in place, giving Count 0 and IsChange
        ' and IsDelete False.
        SetIsEnabled()
    End Sub

    ''' <summary>
    ''' 選択した立ち寄りをリストから削除します。
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Delete() As Boolean
        ' False tells the caller nothing was selected; the list is left untouched.
        If DataItem Is Nothing Then Return False
        With DataItem.Row
            ' Delete followed by AcceptChanges removes the row from the table outright.
            .Delete()
            .AcceptChanges()
            StopAtList.Table.AcceptChanges() '．Row.RowState = Deleteのままなのをクリア
        End With
        ' Closes the gap in order_no: deleting the second of rows 1, 2, 3 leaves rows numbered 1,
        ' 2.
        SetOrderNo()
        Return True
    End Function

    ''' <summary>
    ''' 選択した立ち寄りを編集します。
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Edit() As Boolean
        ' Only a missing selection returns False; a cancelled dialog still returns True.
        If DataItem Is Nothing Then Return False
        Dim row As DataRow = DataItem.Row

        ' The window gets a Customer and a Scheduler built from the row, so the row changes only
        ' when the dialog is accepted.
        Using window As New StopatWindow() With {
            .OperatorInfo = OperatorInfo,
            .ClientViewModel = ClientViewModel,
            .Customer = GetCustomerFromRow(row),
            .Scheduler = GetSchedulerFromRow(row),
            .StopAtType = CInt(row.Item("tachiyori_kubun_id"))
            }
            window.ShowWindow(WindowHelper.GetCurrentWindow())
            ' GetValueOrDefault treats a dialog closed without a result the same as Cancel.
            If window.DialogResult.GetValueOrDefault() Then
                SetRowFromCustomer(row, window.Customer)
                SetRowFromScheduler(row, window.Scheduler)
                ' Must come after SetRowFromCustomer, which writes the stop type from this
                ' control's IsStopAt flags; these two lines replace it with the type chosen in the
                ' window.
                row.Item("tachiyori_kubun_id") = window.StopAtType
                row.Item("tachiyori_kubun_mei") = window.StopAtTypeName
            End If
        End Using
        ' Also runs when the dialog was cancelled, which leaves the numbering unchanged.
        SetOrderNo()
        Return True
    End Function

    ''' <summary/>
    Private Function GetCustomerFromRow(row As DataRow) As Customer
        ' The reverse of SetRowFromCustomer. The customer is always typed CustomerType.StopAt, and
        ' order_no is cast to DeliveryOrderNo; CInt would fail on DBNull, which SetOrderNo
        ' prevents by filling every row.
        Return New Customer() With {
            .Id = row.ToInt32("id"),
            .AccountId = row.ToInt32("account_id"),
            .Code = row.Item("kokyaku_code").ToString(),
            .CompanyCode = row.Item("kaisha_code").ToString(),
            .CustomerType = CustomerType.StopAt,
            .OrderNo = CType(CInt(row.Item("order_no")), DeliveryOrderNo),
            .Name = row.Item("kokyaku_mei").ToString(),
            .Kana = row.Item("kokyaku_mei_kana").ToString(),
            .Zipcode = row.Item("yuubin_bangou").ToString(),
            .PrefectureId = row.ToInt32("juusho1_id"),
            .Address = row.Item("juusho2").ToString(),
            .SubAddress = row.Item("juusho3").ToString(),
            .Branch = row.Item("shiten_mei").ToString(),
            .Post = row.Item("busho_mei").ToString(),
            .Person = row.Item("tantousha_mei").ToString(),
            .Note = row.Item("bikou").ToString(),
            .Telephone = row.Item("tel").ToString()
        }
    End Function

    ''' <summary/>
    Private Function GetSchedulerFromRow(row As DataRow) As Scheduler
        Dim scheduler As New Scheduler
        If IsDBNull(row.Item("yotei_date")) Then
            ' A stop with no stored date opens with ServerDate.Now(), so if the dialog is accepted
            ' that date is written back to the row.
            scheduler.ScheduledDate = ServerDate.Now()
        Else
            scheduler.ScheduledDate = row.ToDateTime("yotei_date")
        End If
        If IsDBNull(row.Item("kanryou_date")) Then
            scheduler.FinishDate = Nothing
        Else
            scheduler.FinishDate = row.ToDateTime("kanryou_date")
        End If
        ' CType to Integer throws if reserve_flg holds DBNull.
        scheduler.Reserve = CType(row.Item("reserve_flg"), Integer)
        scheduler.Receiver = row.Item("receiver").ToString()
        ' Any sex text other than the male label, including the empty string DBNull gives, maps to
        ' Female; SetRowFromScheduler writes the matching labels back.
        If row.Item("sex").ToString = "男" Then
            scheduler.Sex = ItemDef.Sex.Male
        Else
            scheduler.Sex = ItemDef.Sex.Female
        End If
        ' In the same way, any sign text other than the sign label maps to Seal.
        If row.Item("sign_").ToString = "サイン" Then
            scheduler.Sign = ItemDef.SignTypes.Sign
        Else
            scheduler.Sign = ItemDef.SignTypes.Seal
        End If
        Return scheduler
    End Function

    ''' <summary>
    ''' 立ち寄り種別を取得します。
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetStopAtType() As Integer
        ' The flags are checked in a fixed order. With both IsStopAtReceipt and IsStopAtBoth set,
        ' the result is 1; with none set, it is 2. GetStopAtTypeName uses the same order, so id
        ' and name always match.
        If IsStopAtReceipt Then
            Return 1 'お引取り
        ElseIf IsStopAtDeliver Then
            Return 2 'お届け
        ElseIf IsStopAtBoth Then
            Return 3 '引取＆届け
        End If
        Return 2
    End Function

    ''' <summary>
    ''' 立ち寄り種別名称を取得します。
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetStopAtTypeName() As String
        If IsStopAtReceipt Then
            Return "お引取り" 'お引取り
        ElseIf IsStopAtDeliver Then
            Return "お届け" 'お届け
        ElseIf IsStopAtBoth Then
            Return "引取＆届け" '引取＆届け
        End If
        Return "お届け"
    End Function

    ''' <summary>
    ''' 立ち寄り情報をDataTableから取得します。
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SetGridData()
        ' Replaces the whole view through the setter, which rewires ListChanged and recomputes the
        ' flags, then numbers the loaded rows.
        StopAtList = DataTableFactory.CreateStopatList(OrderId).DefaultView
        SetOrderNo()
    End Sub

    ''' <summary>
    ''' ビューモデルが変更したときに処理を行うイベントハンドラを設定します。
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetHelperBindNotifyChanged()
        ' The weak listener keeps the customer view model from holding this instance alive; adding
        ' it to CompositeDisposable detaches it when this view model is disposed.
        Dim handler As New EventListeners.WeakEvents.PropertyChangedWeakEventListener(
            _CustomerViewModel,
            Sub(sender, e)
                ' Any customer property change re-evaluates IsAdd, which depends on whether the
                ' customer is empty.
                SetIsEnabled()
                ' The child flag is reset after being copied, so a later edit can raise it again,
                ' while AfterEdit here stays True.
                If e.PropertyName = "AfterEdit" AndAlso _CustomerViewModel.IsAfterEdit Then
                    Me.AfterEdit = True
                    _CustomerViewModel.IsAfterEdit = False
                End If
            End Sub)
        Me.CompositeDisposable.Add(handler)
    End Sub

    ''' <summary>
    ''' ビューの入力コントロールを活性化します。
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SetIsEnabled()
        If StopAtList Is Nothing Then
            Count = 0
        Else
            ' DataView.Count counts only the rows visible in the view, which by default excludes
            ' deleted rows.
            Count = StopAtList.Count
        End If

        ' At most ten stops: with Count 10, IsAdd is False even when a customer is entered; with 3
        ' stops and a non-empty customer, it is True.
        IsAdd = ((Count < 10) AndAlso (Not Me.CustomerViewModel.Customer.IsEmpty))
        ' IsChange and IsDelete need only one row; whether a row is selected is checked by Edit
        ' and Delete themselves.
        IsChange = ((Not StopAtList Is Nothing) AndAlso (StopAtList.Count > 0))
        IsDelete = ((Not StopAtList Is Nothing) AndAlso (StopAtList.Count > 0))
    End Sub

    ''' <summary>
    ''' Order_noを設定します。
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SetOrderNo()
        Dim i As Integer = 1
        ' Walks the underlying table in table order, ignoring the view's sort and filter. Writing
        ' to a row still marked deleted would throw, which is why Add and Delete call
        ' AcceptChanges first.
        For Each row In StopAtList.Table.AsEnumerable()
            row.Item("order_no") = i
            i = i + 1
        Next
    End Sub

    ''' <summary>
    ''' 立ち寄り情報のDataRowにCustomerオブジェクトの値を設定します。
    ''' </summary>
    ''' <param name="row"></param>
    ''' <param name="customer"></param>
    ''' <remarks></remarks>
    Private Sub SetRowFromCustomer(row As DataRow, customer As Customer)
        row.Item("id") = customer.Id
        row.Item("account_id") = customer.AccountId
        row.Item("kokyaku_code") = customer.Code
        row.Item("kaisha_code") = customer.CompanyCode
        row.Item("kokyaku_mei") = customer.Name
        row.Item("kokyaku_mei_kana") = customer.Kana
        row.Item("yuubin_bangou") = customer.Zipcode
        ' juusho gets the full address passed through SystemInfo.GetOmitPrefectureName, while
        ' juusho1, juusho2 and juusho3 keep the separate parts.
        row.Item("juusho") = SystemInfo.GetOmitPrefectureName(customer.GetFullAddress())
        row.Item("juusho1_id") = customer.PrefectureId
        row.Item("juusho1") = customer.PrefectureName
        row.Item("juusho2") = customer.Address
        row.Item("juusho3") = customer.SubAddress
        row.Item("shiten_mei") = customer.Branch
        row.Item("busho_mei") = customer.Post
        row.Item("tantousha_mei") = customer.Person
        row.Item("bikou") = customer.Note
        row.Item("tel") = customer.Telephone
        ' The stop type comes from this control's flags, not from the customer.
        row.Item("tachiyori_kubun_id") = GetStopAtType()
        row.Item("tachiyori_kubun_mei") = GetStopAtTypeName()
        ' Commits the values, so the row is left Unchanged rather than Added or Modified.
        row.AcceptChanges()
        ' The source customer is cleared after its values are copied, so callers must not reuse it
        ' expecting its data.
        customer.Clear(True)
    End Sub

    ''' <summary>
    ''' 立ち寄り情報のDataRowにSchedulerオブジェクトの値を設定します。
    ''' </summary>
    ''' <param name="row"></param>
    ''' <param name="scheduler"></param>
    ''' <remarks>時刻指定情報をSchedulerオブジェクトからDataRowへ設定します。</remarks>
    Private Sub SetRowFromScheduler(row As DataRow, scheduler As Scheduler)
        ' Empty dates are stored as DBNull; GetSchedulerFromRow reads this back as
        ' ServerDate.Now() for the scheduled date and as Nothing for the finish date.
        If Not scheduler.ScheduledDate.HasValue Then
            row.Item("yotei_date") = DBNull.Value
        Else
            row.Item("yotei_date") = scheduler.ScheduledDate
        End If
        If Not scheduler.FinishDate.HasValue Then
            row.Item("kanryou_date") = DBNull.Value
        Else
            row.Item("kanryou_date") = scheduler.FinishDate
        End If

        row.Item("reserve_flg") = scheduler.Reserve
        row.Item("receiver") = scheduler.Receiver
        ' Any value other than Male is stored with the female label, mirroring the mapping in
        ' GetSchedulerFromRow.
        If scheduler.Sex = ItemDef.Sex.Male Then
            row.Item("sex") = "男"
        Else
            row.Item("sex") = "女"
        End If
        If scheduler.Sign = ItemDef.SignTypes.Sign Then
            row.Item("sign_") = "サイン"
        Else
            row.Item("sign_") = "ハンコ"
        End If
        row.AcceptChanges()
    End Sub

    ''' <summary>
    ''' 立ち寄り顧客ビューモデル、スケジュールビューモデルをインスタンス化します。
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetViewModels(operatorInfo As OperatorInfo)
        ' The stop-at CustomerType is set on the customer input before any other member reads it.
        Me.CustomerViewModel = New CustomerViewModel(operatorInfo) With {
            .CustomerType = CustomerType.StopAt
        }
        ' The schedule view model is created with DeliveryOrderNo cast from -1 and with IsAccept
        ' True.
        DeliverScheduleViewModel = New ScheduleViewModel() With {
            .DeliveryOrderNo = CType(-1, DeliveryOrderNo),
            .IsAccept = True
        }
    End Sub

End Class

' A grid of stop-at rows bound to a DataTable is kept in step with the embedded customer input
' control cstStopAt. Rows are added from the input control, edited in a modal StopAtForm, or
' deleted. While each of these runs, the grid's RowsAdded and RowsRemoved handlers are detached.
' Each action then renumbers the rows and raises DataTableChanged itself, so the parent hears
' about it once. Adding does nothing until Table is set or SetGridData has bound a DataTable.
' After every change the buttons are re-enabled from the grid's row count, and adding is capped at
' 10 rows.
Imports Belmeren.Tools.Utilities
Imports Belmeren.Tools.Controls2
Imports Belmeren.Database
Imports Belmeren.dss.Forms2
Imports System.Text

Partial Public NotInheritable Class StopAtControl
#Region "コンストラクタ"
    <System.Diagnostics.DebuggerHidden()> _
    Public Sub New()
        ' These styles are set before InitializeComponent, so painting happens off-screen and
        ' inside WM_PAINT only, which reduces flicker when the grid redraws.
        Me.SetStyle(ControlStyles.DoubleBuffer, True)       'ダブルバッファ
        Me.SetStyle(ControlStyles.UserPaint, True)          'ユーザー独自の描画
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        InitializeComponent()
        'コントロール全体を非表示に
        Me.Hide()
    End Sub
#End Region

#Region "プロパティ"
    ''' <summary>
    ''' Only stored here. The setter below passes it on to cstStopAt, which is where StopAtForm
    ''' later reads it from.
    ''' </summary>
    Private m_client As CustomerControl
    ''' <summary>
    ''' Only OnLoad copies this value into cstStopAt. Setting CustomerSearchStyle after the control
    ''' has loaded does not reach the input control.
    ''' </summary>
    Private m_customerSearchStyle As CustomerSearchStyle = Business.CustomerSearchStyle.Type

    ''' <summary>クライアント情報を格納したコントロールを設定/取得</summary>
    <ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> _
    <ComponentModel.Browsable(False)> _
    Public WriteOnly Property ClientControl() As CustomerControl
        <System.Diagnostics.DebuggerHidden()> _
        Set(ByVal value As CustomerControl)
            m_client = value
            cstStopAt.ClientControl = m_client
            ' This reads EditType from the new value, so assigning Nothing throws a
            ' NullReferenceException after m_client and cstStopAt.ClientControl have already been
            ' set.
            cstStopAt.EditType = m_client.EditType
        End Set
    End Property

    ''' <summary>操作権限情報を設定/取得</summary>
    <ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> _
    <ComponentModel.Browsable(False)> _
    Public Property OperatorInfo() As OperatorInfo
        <DebuggerNonUserCode()> _
        Get
            ' No field is kept here; the value lives on cstStopAt, which also hands it to
            ' StopAtForm in ChangeCustomer.
            Return cstStopAt.OperatorInfo
        End Get
        Set(ByVal value As OperatorInfo)
            cstStopAt.OperatorInfo = value
        End Set
    End Property

    ''' <summary>紐付いている伝票IDを設定/取得</summary>
    <ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> _
    <ComponentModel.Browsable(False)> _
    Public Property OrderId() As Integer
        <DebuggerNonUserCode()> _
        Get
            ' SetGridData uses this id to load the stop-at rows, so set it before calling
            ' SetGridData.
            Return m_orderId
        End Get
        Set(ByVal value As Integer)
            m_orderId = value
        End Set
    End Property
    Private m_orderId As Integer

    ''' <summary>顧客検索スタイルを設定/取得</summary>
    <ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> _
    <ComponentModel.Browsable(False)> _
    Public Property CustomerSearchStyle() As CustomerSearchStyle
        <DebuggerNonUserCode()> _
        Get
            Return m_customerSearchStyle
        End Get
        Set(ByVal value As CustomerSearchStyle)
            m_customerSearchStyle = value
        End Set
    End Property

    ''' <summary>常設モードであるか</summary>
    Public Property IsRegular As Boolean
#End Region

#Region "イベント"
    ''' <summary>
    ''' Raised by the close button; the parent decides what closing means.
    ''' </summary>
    Public Event Closed(ByVal sender As Object, ByVal e As EventArgs)
    ''' <summary>
    ''' Raised by the grid's row events and once at the end of each add, change or delete, including
    ''' a change dialog that was cancelled.
    ''' </summary>
    Public Event DataTableChanged(ByVal sender As Object, ByVal e As EventArgs)
    ''' <summary>
    ''' Raised by the route button; this control does no search itself.
    ''' </summary>
    Public Event Searched(ByVal sender As Object, ByVal e As EventArgs)
#End Region

#Region "公開関数"
    ''' <summary>設定・取得を行う</summary>
    <ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> _
    <ComponentModel.Browsable(False)> _
    Public Property Table() As DataTable
        Get
            ' Returns Nothing when nothing is bound; any DataSource that is not a DataTable makes
            ' CType throw.
            Return CType(grdStopAt.DataSource, DataTable)
        End Get
        Set(ByVal value As DataTable)
            ' In the designer the value is ignored, so no data gets bound or serialized at design
            ' time.
            If DesignerInfo.IsDesignMode() = False Then
                grdStopAt.DataSource = value
                SetButtonEnabled()
            End If
        End Set
    End Property

    ''' <summary>立寄先を追加します</summary>
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Me.AddCustomer()
    End Sub

    ''' <summary>立寄先を変更します</summary>
    Private Sub btnChange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnChange.Click
        Me.ChangeCustomer()
    End Sub

    ''' <summary>閉じるボタンのイベント</summary>
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        RaiseEvent Closed(Me, e)
    End Sub

    ''' <summary>立寄先を削除します</summary>
    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Me.DeleteCustomer()
    End Sub

    ''' <summary>経路探索のEvent</summary>
    Private Sub btnRoute_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRoute.Click
        RaiseEvent Searched(Me, e)
    End Sub

    ''' <summary>マウスを離した時に呼ばれます</summary>
    Private Sub grdStopAt_CellMouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles grdStopAt.CellMouseUp
        ' Only a right-click on a real data row shows the popup; RowIndex -1 is the header row.
        If grdStopAt.Rows.Count = 0 OrElse e.RowIndex = -1 OrElse e.Button <> Windows.Forms.MouseButtons.Right Then
            Return
        End If

        Dim row As DataGridViewRow = grdStopAt.Rows(e.RowIndex)
        row.Selected = True

        ' A non-null completion date is taken to mean the delivery is done, and the popup then
        ' lists the receiver, sex and sign columns.
        Dim kanryouDateObj As Object = row.Cells("kanryou_date").Value
        If DbModule.IsNotNull(kanryouDateObj) Then
            Dim popupText As New StringBuilder
            ' The format has a space before yyyy, so the date text starts with a blank after the
            ' label.
            popupText.AppendLine(String.Format("配送完了日時 ：{0: yyyy/M/dd HH:mm}", kanryouDateObj))
            popupText.AppendLine(String.Format("受取人名　　　 ： {0}", row.Cells("receiver").Value))
            popupText.AppendLine(String.Format("性別　　　　　　 ： {0}", row.Cells("sex").Value))
            popupText.Append(String.Format("サイン　　　　　 ： {0}", row.Cells("sign_").Value))
            Help.ShowPopup(Me, popupText.ToString, MousePosition)
        Else
            Help.ShowPopup(Me, "この立寄先への配送は、まだ完了していません。", MousePosition)
        End If
    End Sub

    ''' <summary>立寄先が追加された時に発生します</summary>
    Private Sub grdStopAt_RowsAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsAddedEventArgs) Handles grdStopAt.RowsAdded
        ' Bound rows added by anything other than AddCustomer land here. For example, rows that
        ' appear when a DataTable is bound re-enable the buttons, renumber the Order column and
        ' notify the parent.
        SetButtonEnabled()
        SetOrderNo()
        RaiseEvent DataTableChanged(Me, e)
    End Sub

    ''' <summary>立寄先が削除された時に発生します</summary>
    Private Sub grdStopAt_RowsRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs) Handles grdStopAt.RowsRemoved
        SetButtonEnabled()
        SetOrderNo()
        RaiseEvent DataTableChanged(Me, e)
    End Sub

    ''' <summary>立寄先がロードされる前に発生します</summary>
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        ' The base call comes first so Load subscribers run, and only then is the input control
        ' reset to an empty, started state with the current search style.
        MyBase.OnLoad(e)
        With Me.cstStopAt
            .Cursor = Cursors.Default
            .IsVisible = True
            .Clear()
            .SetEditState(EditState.Started)
            .CustomerSearchStyle = m_customerSearchStyle
        End With
    End Sub

#End Region

#Region "非公開関数"
    ''' <summary>立寄先を追加します</summary>
    Private Sub AddCustomer()
        ' Without detaching these handlers, adding the DataRow would fire RowsAdded, which would
        ' renumber and raise DataTableChanged a second time. The Finally block re-attaches both
        ' handlers on every exit, including Return, Exit Sub and exceptions.
        RemoveHandler grdStopAt.RowsAdded, AddressOf Me.grdStopAt_RowsAdded
        RemoveHandler grdStopAt.RowsRemoved, AddressOf Me.grdStopAt_RowsRemoved
        Try
            If grdStopAt.DataSource Is Nothing Then Return

            ' Input that fails validation stops the add before any row is created.
            If Me.cstStopAt.ValidateInput = False Then
                ' A throwaway TopMost form is used as owner so the warning appears above other
                ' windows; Using disposes it afterwards.
                Using owner As New Form() With {.TopMost = True}
                    MessageBox.Show(owner, Message.MessageText.WarnInputNotData, "立寄先", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End Using
                Exit Sub
            End If

            ' Valid but completely empty customer data is also rejected.
            If cstStopAt.Customer.IsEmpty Then
                Using owner As New Form() With {.TopMost = True}
                    MessageBox.Show(owner, "情報が何も設定されてないため、立寄先を追加できません。", "立寄先", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End Using
                Exit Sub
            End If

            'テーブルにレコードの追加
            Dim stopAtTable = CType(grdStopAt.DataSource, DataTable)
            ' Rows.Add with no arguments creates, appends and returns a row with default values.
            ' SetRowFromCustomerContorl then fills it, accepts it and clears the input control.
            SetRowFromCustomerContorl(stopAtTable.Rows.Add)

            '削除されていない全てのレコードに順序を入れる
            For index As Integer = 0 To stopAtTable.Rows.Count - 1
                If stopAtTable.Rows(index).RowState <> DataRowState.Deleted Then
                    stopAtTable.Rows(index).Item("order_no") = index + 1
                End If
            Next

            ' This commits the whole table, so every row is Unchanged afterwards and RowState
            ' cannot be used later to find what was added.
            stopAtTable.AcceptChanges()
            ' Control.Update makes the grid repaint any invalidated area now, before the buttons
            ' and numbers change.
            grdStopAt.UpDate()
            SetButtonEnabled()

            ' This fills the grid's Order display cells, which is separate from the order_no data
            ' column set above.
            SetOrderNo()

            '親に追加されたことを通知する
            RaiseEvent DataTableChanged(Me, EventArgs.Empty)
        Finally
            AddHandler grdStopAt.RowsAdded, AddressOf Me.grdStopAt_RowsAdded
            AddHandler grdStopAt.RowsRemoved, AddressOf Me.grdStopAt_RowsRemoved
        End Try
    End Sub

    ''' <summary>立寄先を変更します</summary>
    Private Sub ChangeCustomer()
        RemoveHandler grdStopAt.RowsAdded, AddressOf Me.grdStopAt_RowsAdded
        RemoveHandler grdStopAt.RowsRemoved, AddressOf Me.grdStopAt_RowsRemoved
        Try
            If grdStopAt.DataSource Is Nothing Then Return
            ' Only the first selected row is edited; with no selection nothing changes and no
            ' event is raised.
            If grdStopAt.SelectedRows Is Nothing OrElse grdStopAt.SelectedRows.Count = 0 Then Return

            Dim drv = CType(grdStopAt.SelectedRows(0).DataBoundItem, DataRowView)
            If drv IsNot Nothing Then
                Using f As New StopAtForm(cstStopAt.OperatorInfo) With {.IsRegular = Me.IsRegular}
                    With f
                        .IsRegular = Me.IsRegular
                        .ClientControl = cstStopAt.ClientControl
                        .ModifyType = cstStopAt.EditType
                        .Customer = GetCustomerFromRow(drv.Row)
                        ' In regular mode only customer fields go to the dialog and come back; the
                        ' schedule columns are left untouched.
                        If Me.IsRegular = False Then
                            .Scheduler = GetSchedulerFromRow(drv.Row)
                        End If
                        ' Changes are written back only when the dialog returns OK. On cancel the
                        ' row is unchanged, but the buttons, numbering and DataTableChanged below
                        ' still run.
                        If f.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                            ' SetRowFromCustomer ends with AcceptChanges on this row, so the edit
                            ' shows up as Unchanged.
                            SetRowFromCustomer(drv.Row, f.Customer)
                            If Me.IsRegular = False Then
                                SetRowFromScheduler(drv.Row, f.Scheduler)
                            End If
                        End If
                    End With
                End Using
                SetButtonEnabled()
            End If

            SetButtonEnabled()
            SetOrderNo()

            '親に変更されたことを通知する
            RaiseEvent DataTableChanged(Me, EventArgs.Empty)
        Finally
            AddHandler grdStopAt.RowsAdded, AddressOf Me.grdStopAt_RowsAdded
            AddHandler grdStopAt.RowsRemoved, AddressOf Me.grdStopAt_RowsRemoved
        End Try
    End Sub

    ''' <summary>立寄先を削除します</summary>
    Private Sub DeleteCustomer()
        RemoveHandler grdStopAt.RowsAdded, AddressOf Me.grdStopAt_RowsAdded
        RemoveHandler grdStopAt.RowsRemoved, AddressOf Me.grdStopAt_RowsRemoved
        Try
            ' Unlike add and change, DataSource is not checked here; a bound item that is not a
            ' DataRowView makes CType throw.
            If grdStopAt.SelectedRows Is Nothing OrElse grdStopAt.SelectedRows.Count = 0 Then Return

            Dim drv As DataRowView = CType(grdStopAt.SelectedRows(0).DataBoundItem, DataRowView)
            If drv IsNot Nothing Then
                ' Delete marks the row Deleted, which drops it from the bound view. The
                ' AcceptChanges below then removes it from the table.
                drv.Row.Delete()

                ' If the delete left nothing selected, the last row is selected so Change and
                ' Delete still have a target.
                If grdStopAt.RowCount > 0 AndAlso grdStopAt.SelectedRows.Count = 0 Then
                    grdStopAt.Rows(grdStopAt.RowCount - 1).Selected = True
                End If

                SetButtonEnabled()
            End If

            CType(grdStopAt.DataSource, DataTable).AcceptChanges()

            SetButtonEnabled()
            SetOrderNo()

            '親に削除されたことを通知する
            RaiseEvent DataTableChanged(Me, EventArgs.Empty)
        Finally
            AddHandler grdStopAt.RowsAdded, AddressOf Me.grdStopAt_RowsAdded
            AddHandler grdStopAt.RowsRemoved, AddressOf Me.grdStopAt_RowsRemoved
        End Try
    End Sub
#End Region

#Region "全般関数"
    ''' <summary>住所の一覧を取得</summary>
    Public Function GetAddresses() As IEnumerable(Of String)
        ' Callers get Nothing rather than an empty sequence when no table is bound.
        If grdStopAt.DataSource Is Nothing Then
            Return Nothing
        End If
        ' The query is deferred and runs only when enumerated. Each item joins juusho1, the
        ' prefecture name, and juusho2 with no separator.
        Return From row As DataRow In CType(grdStopAt.DataSource, DataTable) _
               Where row.RowState <> DataRowState.Deleted _
               AndAlso row.RowState <> DataRowState.Detached _
               Select row("juusho1").ToString + row("juusho2").ToString
    End Function

    ''' <summary>レコードから顧客情報を返す</summary>
    Private Function GetCustomerFromRow(ByVal row As DataRow) As Customer
        ' CustomerType is always StopAt. The derived columns juusho, juusho1 and
        ' tachiyori_kubun_mei are not read back. CInt on order_no and CByte on tachiyori_kubun_id
        ' throw if those columns hold DBNull.
        Return New Customer() With {.Id = row.ToInt32("id"), _
                                    .AccountId = row.ToInt32("account_id"), _
                                    .Code = row("kokyaku_code").ToString(), _
                                    .CompanyCode = row("kaisha_code").ToString(), _
                                    .CustomerType = CustomerType.StopAt, _
                                    .OrderNo = CType(CInt(row("order_no")), DeliveryOrderNo), _
                                    .Name = row("kokyaku_mei").ToString(), _
                                    .Kana = row("kokyaku_mei_kana").ToString(), _
                                    .Zipcode = row("yuubin_bangou").ToString(), _
                                    .PrefectureId = row.ToInt32("juusho1_id"), _
                                    .Address = row("juusho2").ToString(), _
                                    .SubAddress = row("juusho3").ToString(), _
                                    .Branch = row("shiten_mei").ToString(), _
                                    .Post = row("busho_mei").ToString(), _
                                    .Person = row("tantousha_mei").ToString(), _
                                    .Note = row("bikou").ToString(), _
                                    .Telephone = row("tel").ToString(), _
                                    .Fixed = row.ToBool("kakutei_flg"), _
                                    .StopAtType = CByte(row("tachiyori_kubun_id"))}

    End Function

    ''' <summary>レコードから予定情報を返す(探索用)</summary>
    Private Function GetSchedulerFromRow(ByVal row As DataRow) As Scheduler
        Dim result As New Scheduler()
        ' DBNull dates become Nothing here, and SetRowFromScheduler turns Nothing back into
        ' DBNull, so empty dates survive a round trip.
        If IsDBNull(row("yotei_date")) Then
            result.ScheduledDate = Nothing
        Else
            result.ScheduledDate = row.ToDateTime("yotei_date")
        End If

        If IsDBNull(row("kanryou_date")) Then
            result.FinishDate = Nothing
        Else
            result.FinishDate = row.ToDateTime("kanryou_date")
        End If
        result.Reserve = CInt(row("reserve_flg"))
        result.Receiver = row("receiver").ToString
        ' Any text other than 男, including an empty or null cell, maps to Female. The sign below
        ' works the same way: anything other than サイン maps to Seal. SetRowFromScheduler writes
        ' back 男/女 and サイン/ハンコ.
        If row("sex").ToString = "男" Then
            result.Sex = ItemDef.Sex.Male
        Else
            result.Sex = ItemDef.Sex.Female
        End If

        If row("sign_").ToString = "サイン" Then
            result.Sign = ItemDef.SignTypes.Sign
        Else
            result.Sign = ItemDef.SignTypes.Seal
        End If

        Return result
    End Function

    ''' <summary>立寄り区分を取得</summary>
    Public Function GetStopAtType() As Integer
        ' The ids 1, 2 and 3 match the labels in GetStopAtTypeName and SetRowFromCustomer. With no
        ' radio button checked the result is 2, the same fallback both of those use.
        If Me.rdoReceipt.Checked Then
            Return 1
        ElseIf Me.rdoDeliver.Checked Then
            Return 2
        ElseIf Me.rdoBoth.Checked Then
            Return 3
        Else
            Return 2
        End If
    End Function

    ''' <summary>立寄り区分名を取得</summary>
    Public Function GetStopAtTypeName() As String
        If Me.rdoReceipt.Checked Then
            Return "お引取り"
        ElseIf Me.rdoDeliver.Checked Then
            Return "お届け"
        ElseIf Me.rdoBoth.Checked Then
            Return "引取＆届け"
        Else
            Return "お届け"
        End If
    End Function

    ''' <summary>ボタンの使用可否を設定します</summary>
    Public Sub SetButtonEnabled()
        ' RowCount drives all three buttons. For example, 10 rows disables Add, and 0 rows
        ' disables Change and Delete.
        Me.btnAdd.Enabled = Me.grdStopAt.RowCount < 10
        Me.btnChange.Enabled = Me.grdStopAt.RowCount > 0
        Me.btnDelete.Enabled = Me.grdStopAt.RowCount > 0
    End Sub

    ''' <summary>グリッドのデータを更新</summary>
    Public Sub SetGridData()
        ' Replacing DataSource rebinds the grid to a newly built table for m_orderId, and the
        ' Order column is then renumbered.
        grdStopAt.DataSource = DataTableFactory.CreateStopatList(m_orderId)
        SetOrderNo()
    End Sub

    ''' <summary>顧客情報を行にセット</summary>
    Private Sub SetRowFromCustomer(ByVal row As DataRow, ByVal sourceCustomer As Customer)
        row("id") = sourceCustomer.Id
        row("account_id") = sourceCustomer.AccountId
        row("kokyaku_code") = sourceCustomer.Code
        row("kaisha_code") = sourceCustomer.CompanyCode
        row("kokyaku_mei") = sourceCustomer.Name
        row("kokyaku_mei_kana") = sourceCustomer.Kana
        row("yuubin_bangou") = sourceCustomer.Zipcode
        ' juusho is a display address built by SystemInfo.GetOmitPrefectureName from the full
        ' address; GetCustomerFromRow never reads it.
        row("juusho") = SystemInfo.GetOmitPrefectureName(sourceCustomer.GetFullAddress)
        row("juusho1_id") = sourceCustomer.PrefectureId
        row("juusho1") = sourceCustomer.PrefectureName
        row("juusho2") = sourceCustomer.Address
        row("juusho3") = sourceCustomer.SubAddress
        row("shiten_mei") = sourceCustomer.Branch
        row("busho_mei") = sourceCustomer.Post
        row("tantousha_mei") = sourceCustomer.Person
        row("bikou") = sourceCustomer.Note
        row("tel") = sourceCustomer.Telephone
        row("tachiyori_kubun_id") = sourceCustomer.StopAtType
        row("kakutei_flg") = sourceCustomer.Fixed
        ' The label is derived from the id with the same mapping as GetStopAtTypeName, so an
        ' unknown id is labelled お届け.
        If sourceCustomer.StopAtType = 1 Then
            row("tachiyori_kubun_mei") = "お引取り"
        ElseIf sourceCustomer.StopAtType = 2 Then
            row("tachiyori_kubun_mei") = "お届け"
        ElseIf sourceCustomer.StopAtType = 3 Then
            row("tachiyori_kubun_mei") = "引取＆届け"
        Else
            row("tachiyori_kubun_mei") = "お届け"
        End If
        ' Accepting the row keeps it Unchanged, the same as rows added through AddCustomer.
        row.AcceptChanges()
    End Sub

    ''' <summary>顧客コントロール情報を行にセット</summary>
    Private Sub SetRowFromCustomerContorl(ByVal row As DataRow)
        row("id") = cstStopAt.CustomerId
        row("account_id") = cstStopAt.AccountId
        row("kokyaku_code") = cstStopAt.CustomerCode
        row("kaisha_code") = cstStopAt.CompanyCode
        row("kokyaku_mei") = cstStopAt.CustomerName
        row("kokyaku_mei_kana") = cstStopAt.CustomerKana
        row("yuubin_bangou") = cstStopAt.Customer.Zipcode
        row("juusho") = SystemInfo.GetOmitPrefectureName(cstStopAt.FullAddress)
        row("juusho1_id") = cstStopAt.PrefectureId
        row("juusho1") = cstStopAt.PrefectureName
        row("juusho2") = cstStopAt.Address
        row("juusho3") = cstStopAt.SubAddress
        row("shiten_mei") = cstStopAt.Branch
        row("busho_mei") = cstStopAt.Post
        row("tantousha_mei") = cstStopAt.Person
        row("bikou") = cstStopAt.Note
        row("tel") = cstStopAt.Telephone
        ' The stop-at type comes from the radio buttons, whereas SetRowFromCustomer takes it from
        ' Customer.StopAtType.
        row("tachiyori_kubun_id") = GetStopAtType()
        row("tachiyori_kubun_mei") = GetStopAtTypeName()
        row("kakutei_flg") = cstStopAt.Customer.Fixed
        row.AcceptChanges()

        '入力項目をクリアして追加状態にする
        cstStopAt.Clear()
        ' The input is cleared and restarted inside this method, so each completed add leaves the
        ' control ready for the next entry.
        cstStopAt.SetEditState(EditState.Started)
    End Sub

    ''' <summary>探索処理で使用する予定情報を行にセット</summary>
    Private Sub SetRowFromScheduler(ByVal row As DataRow, ByVal sourceScheduler As Scheduler)
        ' A Nothing date is stored as DBNull, which is what GetSchedulerFromRow and the popup
        ' check for.
        If sourceScheduler.ScheduledDate.HasValue = False Then
            row("yotei_date") = DBNull.Value
        Else
            row("yotei_date") = sourceScheduler.ScheduledDate
        End If
        If sourceScheduler.FinishDate.HasValue = False Then
            row("kanryou_date") = DBNull.Value
        Else
            row("kanryou_date") = sourceScheduler.FinishDate
        End If
        row("reserve_flg") = sourceScheduler.Reserve
        row("receiver") = sourceScheduler.Receiver
        If sourceScheduler.Sex = Business.ItemDef.Sex.Male Then
            row("sex") = "男"
        Else
            row("sex") = "女"
        End If

        If sourceScheduler.Sign = Business.ItemDef.SignTypes.Sign Then
            row("sign_") = "サイン"
        Else
            row("sign_") = "ハンコ"
        End If
        row.AcceptChanges()
    End Sub

    ''' <summary>順序をセット</summary>
    Private Sub SetOrderNo()
        For Each row As DataGridViewRow In grdStopAt.Rows
            ' Each Order cell gets its 1-based grid position as a string, so the third visible row
            ' shows "3" whatever its order_no holds.
            row.Cells("Order").Value = Convert.ToString(row.Index + 1)
        Next
    End Sub
#End Region

End Class

Imports Belmeren.dss.Forms2

''' <summary>
''' 立寄先の修正: 一覧で選んだ立寄先の顧客 (CustomerControl) と、定期便でなければその予定 (ScheduleControl)、立寄り区分
''' (お引取り・お届け・引取＆届け) を直します。確定 (OK) で Customer と Scheduler に直した値を持って閉じます。
''' </summary>
Public NotInheritable Class StopAtForm
    Inherits BaseForm

    Private ReadOnly _customerControl As New CustomerControl With {.Dock = DockStyle.Top, .CustomerType = CustomerType.StopAt}
    Private ReadOnly _scheduleControl As New ScheduleControl With {.Dock = DockStyle.Top}
    Private ReadOnly _rdoReceipt As New RadioButton With {.Text = "お引取り", .AutoSize = True}
    ''' <summary>
    ''' A new stop starts as a delivery, which is StopAtType 2 in the Customer property.
    ''' </summary>
    Private ReadOnly _rdoDeliver As New RadioButton With {.Text = "お届け", .AutoSize = True, .Checked = True}
    Private ReadOnly _rdoBoth As New RadioButton With {.Text = "引取＆届け", .AutoSize = True}
    Private ReadOnly _btnFix As New Button With {.Text = "確定(F11)", .Name = "btnFix", .AutoSize = True}
    Private ReadOnly _btnClose As New Button With {.Text = "閉じる(F12)", .Name = "btnClose", .AutoSize = True}
    ''' <summary>
    ''' This is set only through IsRegular, which also hides or shows the schedule.
    ''' </summary>
    Private _isRegular As Boolean

    Public Sub New(ByVal operatorInfo As OperatorInfo)
        Text = "立寄先修正"
        Name = "StopAtForm"
        StartPosition = FormStartPosition.CenterParent
        Size = New Size(760, 560)
        ' KeyPreview lets the form see key presses before the focused control does, so function
        ' keys reach the form even while a field has focus.
        KeyPreview = True
        Me.OperatorInfo = operatorInfo
        _customerControl.Name = "cstStopAt"
        _customerControl.OperatorInfo = operatorInfo
        _scheduleControl.Name = "schStopAt"
        _scheduleControl.Scheduler = New Scheduler()

        Dim types As New FlowLayoutPanel With {.Dock = DockStyle.Top, .AutoSize = True, .Name = "pnlStopAtType"}
        types.Controls.AddRange({New Label With {.Text = "立寄り区分", .AutoSize = True, .Padding = New Padding(0, 4, 8, 0)}, _rdoReceipt, _rdoDeliver, _rdoBoth})
        Dim footer As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .AutoSize = True, .FlowDirection = FlowDirection.RightToLeft}
        footer.Controls.AddRange({_btnClose, _btnFix})
        ' Docked top controls stack in reverse order of adding.
        Controls.AddRange({_scheduleControl, types, _customerControl, footer})
        ' The buttons call the same methods as the F11 and F12 keys, so clicks and key presses
        ' share one path.
        AddHandler _btnFix.Click, Sub() KeyF11()
        AddHandler _btnClose.Click, Sub() KeyF12()
    End Sub

    ''' <summary>定期便の立寄先か (予定を持たないので予定の欄を隠します)</summary>
    Public Property IsRegular As Boolean
        Get
            Return _isRegular
        End Get
        Set(ByVal value As Boolean)
            _isRegular = value
            ' Regular-route stops carry no schedule, so the schedule control is told about it and
            ' hidden.
            _scheduleControl.IsRegular = value
            _scheduleControl.Visible = Not value
        End Set
    End Property

    ''' <summary>依頼主の欄 (立寄先に依頼主を写すときに使います)</summary>
    Public Property ClientControl As CustomerControl
        Get
            Return _customerControl.ClientControl
        End Get
        Set(ByVal value As CustomerControl)
            _customerControl.ClientControl = value
        End Set
    End Property

    ''' <summary>伝票の入力の種類 (新規・修正)</summary>
    Public Property ModifyType As EditType
        Get
            Return _customerControl.EditType
        End Get
        Set(ByVal value As EditType)
            _customerControl.EditType = value
        End Set
    End Property

    ''' <summary>立寄先の顧客 (立寄り区分は StopAtType)</summary>
    Public Property Customer As Customer
        Get
            Dim result = _customerControl.Customer
            ' Each read stamps the radio choice onto the control's customer: 1 for receipt, 3 for
            ' both, and 2 for delivery otherwise.
            result.StopAtType = If(_rdoReceipt.Checked, 1, If(_rdoBoth.Checked, 3, 2))
            Return result
        End Get
        Set(ByVal value As Customer)
            _customerControl.SetCustomerInfo(value)
            ' Nothing, or any type other than 1 or 3, shows as delivery. For example, StopAtType 0
            ' checks the delivery button and reads back as 2.
            Dim type = If(value Is Nothing, 2, value.StopAtType)
            _rdoReceipt.Checked = type = 1
            _rdoBoth.Checked = type = 3
            _rdoDeliver.Checked = type <> 1 AndAlso type <> 3
        End Set
    End Property

    ''' <summary>立寄先の予定 (定期便では使いません)</summary>
    Public Property Scheduler As Scheduler
        Get
            Return _scheduleControl.Scheduler
        End Get
        Set(ByVal value As Scheduler)
            ' Nothing is replaced with an empty Scheduler, so the schedule control is always given
            ' one.
            _scheduleControl.Scheduler = If(value, New Scheduler())
        End Set
    End Property

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        CloseCancel = False
        ' Modify opens the fields in edit state, and any other type opens them as a new entry.
        ' ModifyType must be set before the form loads.
        Dim state = If(ModifyType = EditType.Modify, EditState.Edit, EditState.Started)
        _customerControl.SetEditState(state)
        _scheduleControl.SetEditState(state)
    End Sub

    ''' <summary>F11: 立寄先が入っていれば確定して閉じます。</summary>
    Protected Overrides Sub KeyF11()
        ' Only the customer part is validated. On failure its message is shown and the form stays
        ' open.
        If Not _customerControl.ValidateInput() Then
            MessageBox.Show(Me, _customerControl.ErrorMessage, "入力エラー", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If
        ' Closing with OK tells the caller to read Customer and Scheduler.
        DialogResult = DialogResult.OK
        Close()
    End Sub

    ''' <summary>F12: 直さずに閉じます。</summary>
    Protected Overrides Sub KeyF12()
        ' Closing with Cancel tells the caller to ignore the edits.
        DialogResult = DialogResult.Cancel
        Close()
    End Sub

End Class

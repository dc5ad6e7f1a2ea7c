''' <summary>
''' Wraps the schedule fields of a delivery order in one user control: a planned date and time, a
''' finish date and time, a reserve choice, a receiver name and two paired button groups for sex and
''' sign or seal. SetData and the Scheduler setter push a Scheduler into the controls, and the
''' Scheduler getter copies the controls back into that same instance. The private flags record
''' whether each date control has raised ValueChanged since the last reset, and the getters report a
''' date only when its flag is set. The DeliveryOrderNo, IsRegular and ReviseMode properties, OnLoad
''' and SetEditState decide which fields are shown and which are editable.
''' </summary>
Public NotInheritable Class ScheduleControl
    Inherits System.Windows.Forms.UserControl

#Region "Constructor"
    Public Sub New()
        ' These styles are set before InitializeComponent so that the child controls are painted
        ' into an off-screen buffer.
        Me.SetStyle(ControlStyles.DoubleBuffer, True)
        Me.SetStyle(ControlStyles.UserPaint, True)
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        InitializeComponent()
    End Sub
#End Region

    Public Event ScheduleChanged(sender As Object, e As EventArgs)
    ''' <summary>
    ''' Receipt matches the DefaultValue attribute below, so the designer writes nothing for this
    ''' property unless it is changed.
    ''' </summary>
    Private _deliveryOrderNo As DeliveryOrderNo = DeliveryOrderNo.Receipt
    Private _editState As Belmeren.dss.Forms2.EditState
    ''' <summary>
    ''' Set by any ValueChanged of dateFinish, including changes made in code, and cleared by
    ''' SetEditState for Started and Reference.
    ''' </summary>
    Private _finishFlag As Boolean
    Private _isRegular As Boolean
    Private _reviseMode As Boolean
    Private _scheduleFlag As Boolean
    Private _scheduler As Scheduler = New Scheduler
#Region "Properties"
    <System.ComponentModel.Category("TEN'Zカスタム情報")> _
    <System.ComponentModel.Description("顧客の種別を取得または設定します。")> _
    <System.ComponentModel.DefaultValue(GetType(DeliveryOrderNo), "Receipt")> _
    Public Property DeliveryOrderNo() As DeliveryOrderNo
        Set(ByVal value As DeliveryOrderNo)
            ' Skipping an unchanged value avoids reapplying every label text and visibility.
            If _deliveryOrderNo = value Then Return
            _deliveryOrderNo = value
            SetCustomerType()
        End Set
        <System.Diagnostics.DebuggerNonUserCode()> _
        Get
            Return _deliveryOrderNo
        End Get
    End Property

    ''' <summary>編集状態を取得します。</summary>
    ''' <value></value>
    ''' <returns>編集状態を示す値</returns>
    ''' <remarks>通常、新規[<see cref="Belmeren.dss.Forms2.EditState.Insert">EditState.Insert</see>]、
    ''' 更新[<see cref="Belmeren.dss.Forms2.EditState.Change">EditState.Change</see>]、
    ''' 参照[<see cref="Belmeren.dss.Forms2.EditState.Reference">EditState.Reference</see>]として動作します。</remarks>
    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property EditState() As Belmeren.dss.Forms2.EditState
        <System.Diagnostics.DebuggerNonUserCode()> _
        Get
            Return _editState
        End Get
    End Property

    <System.ComponentModel.Category("TEN'Zカスタム情報")> _
    <System.ComponentModel.Description("定期便登録モードを取得または設定します。")> _
    <System.ComponentModel.DefaultValue(GetType(Boolean), "False")> _
    Public Property IsRegular() As Boolean
        Set(ByVal value As Boolean)
            If _isRegular = value Then Return
            _isRegular = value
            ' SetRegularMode also calls SetReviseMode(Not isRegular), so switching this on hides
            ' the finish fields even when ReviseMode is True.
            SetRegularMode(_isRegular)
        End Set
        <System.Diagnostics.DebuggerNonUserCode()> _
        Get
            Return _isRegular
        End Get
    End Property

    <System.ComponentModel.Category("TEN'Zカスタム情報")> _
    <System.ComponentModel.Description("修正/確定状況を取得または設定します。")> _
    <System.ComponentModel.DefaultValue(GetType(Boolean), "False")> _
    Public Property ReviseMode() As Boolean
        Set(ByVal value As Boolean)
            If _reviseMode = value Then Return
            _reviseMode = value
            SetReviseMode(_reviseMode)
        End Set
        <System.Diagnostics.DebuggerNonUserCode()> _
        Get
            Return _reviseMode
        End Get
    End Property

    ''' <summary>予定欄の値を取得または設定します。</summary>
    ''' <value></value>
    ''' <returns>予定欄の値</returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property Schedule() As Date?
        Set(ByVal value As Date?)
            ' Both sides are nullable, so when either is Nothing the comparison is not True and
            ' the assignment still runs.
            If dateSchedule.Value = value Then Return
            dateSchedule.Value = value
        End Set
        Get
            ' An untouched control yields Nothing rather than whatever date it is showing.
            If _scheduleFlag Then
                Return dateSchedule.Value
            End If
            Return Nothing
        End Get
    End Property

    Public Property Scheduler() As Scheduler
        Set(ByVal value As Scheduler)
            ' Assigning the instance already held does nothing, so the controls are not rewritten.
            If Object.Equals(_scheduler, value) Then Return
            _scheduler = value
            SetScheduler(_scheduler)
        End Set
        Get
            ' The getter writes the current control values into the held Scheduler and returns
            ' that same object, so every read changes it.
            If _scheduleFlag Then
                _scheduler.ScheduledDate = Me.dateSchedule.Value
            Else
                _scheduler.ScheduledDate = Nothing
            End If
            If _finishFlag Then
                _scheduler.FinishDate = dateFinish.Value
            Else
                _scheduler.FinishDate = Nothing
            End If
            ' Convert.ToInt32 turns a Nothing SelectedValue into 0.
            _scheduler.Reserve = Convert.ToInt32(cboReserve.SelectedValue)
            _scheduler.Receiver = txtReceive.Text
            If btnMale.Checked Then
                _scheduler.Sex = ItemDef.Sex.Male
            Else
                _scheduler.Sex = ItemDef.Sex.Female
            End If
            If btnSign.Checked Then
                _scheduler.Sign = ItemDef.SignTypes.Sign
            Else
                _scheduler.Sign = ItemDef.SignTypes.Seal
            End If
            Return _scheduler
        End Get
    End Property
#End Region

#Region "Event Overrides"
    Protected Overrides Sub OnHandleDestroyed(ByVal e As System.EventArgs)
        ' The handlers wired by Handles are detached once the handle is gone for good (not while
        ' the handle is being recreated).
        If Not Me.RecreatingHandle Then
            RemoveHandler btnMale.CheckedChanged, AddressOf OnMaleCheckedChanged
            RemoveHandler btnFemale.CheckedChanged, AddressOf OnMaleCheckedChanged
            RemoveHandler btnSign.CheckedChanged, AddressOf OnSignCheckedChanged
            RemoveHandler btnSeal.CheckedChanged, AddressOf OnSignCheckedChanged
            RemoveHandler dateFinish.ValueChanged, AddressOf OnFinishChanged
            RemoveHandler dateSchedule.ValueChanged, AddressOf OnScheduleChanged
            RemoveHandler txtMinutes.TextChanged, AddressOf OnMinutesChanged
        End If
        MyBase.OnHandleDestroyed(e)
    End Sub

    Private Sub OnMaleCheckedChanged(sender As Object, e As EventArgs) Handles btnMale.CheckedChanged, btnFemale.CheckedChanged
        ' Each pair stays mutually exclusive. Checking Male sets Female to False, and Female's
        ' handler then sets Male to Not False, which it already holds, so the calls stop there.
        If sender Is btnMale Then
            btnFemale.Checked = Not btnMale.Checked
        Else
            btnMale.Checked = Not btnFemale.Checked
        End If
    End Sub

    Private Sub OnSignCheckedChanged(sender As Object, e As EventArgs) Handles btnSign.CheckedChanged, btnSeal.CheckedChanged
        If sender Is btnSign Then
            btnSeal.Checked = Not btnSign.Checked
        Else
            btnSign.Checked = Not btnSeal.Checked
        End If
    End Sub

    ''' <summary>完了欄の値が変更されたときに呼び出されます。</summary>
    ''' <param name="sender">イベント発行者</param>
    ''' <param name="e">イベント引数</param>
    ''' <remarks></remarks>
    Private Sub OnFinishChanged(sender As Object, e As EventArgs) Handles dateFinish.ValueChanged
        _finishFlag = True
    End Sub
    ''' <summary>予定欄の値が変更されたときに呼び出されます。</summary>
    ''' <param name="sender">イベント発行者</param>
    ''' <param name="e">イベント引数</param>
    ''' <remarks></remarks>
    Private Sub OnScheduleChanged(sender As Object, e As EventArgs) Handles dateSchedule.ValueChanged
        _scheduleFlag = True
        ' The date control is passed on as sender, not this UserControl.
        RaiseEvent ScheduleChanged(sender, e)
    End Sub


    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)
        If Belmeren.Tools.Controls2.DesignerInfo.IsDesignMode Then Return
        ' In Designer mode the method has already returned. The order matters: SetReviseMode runs
        ' after SetRegularMode, so the ReviseMode value wins. For example, with IsRegular and
        ' ReviseMode both True, the finish fields are hidden and then shown again.
        SetReserves()
        SetCustomerType()
        SetRegularMode(_isRegular)
        SetReviseMode(_reviseMode)
        If Not Belmeren.Tools.Controls2.DesignerInfo.IsDesignMode Then
            ' Started clears both date flags, so any value set before Load counts as not entered.
            SetEditState(Forms2.EditState.Started)
        End If
        dateSchedule.Fields.Clear()
        dateSchedule.Fields.AddRange("yyyy/MM/dd HH:mm")
        dateFinish.Fields.Clear()
        dateFinish.Fields.AddRange("yyyy/MM/dd HH:mm")
    End Sub


    ''' <summary>分後欄の文字列が変化したときに呼び出されます。</summary>
    ''' <param name="sender">イベント発行者</param>
    ''' <param name="e">イベント引数</param>
    ''' <remarks></remarks>
    Private Sub OnMinutesChanged(sender As Object, e As EventArgs) Handles txtMinutes.TextChanged
        Dim timeNow As Date = Belmeren.Tools.Utilities.ServerDate.Now
        If Not String.IsNullOrEmpty(txtMinutes.Text) Then
            dateSchedule.Value = timeNow.AddMinutes(Convert.ToDouble(txtMinutes.Text))
        Else
            dateSchedule.Value = timeNow
        End If
    End Sub
#End Region

#Region "Methods"
    Public Sub Clear()
        For Each ctl As Control In tblBase.Controls
            ' Matching is by exact type, so subclasses are skipped, and only direct children of
            ' tblBase are visited.
            If ctl.[GetType].Equals(GetType(Tools.Controls2.ExGcDate)) Then
                DirectCast(ctl, Tools.Controls2.ExGcDate).Clear()
            ElseIf ctl.[GetType]().Equals(GetType(Tools.Controls2.ExGcTextBox)) Then
                ctl.Text = ""
            End If
        Next
        numHour.Value = 0
        numMin.Value = 0
        ' This needs cboReserve to hold at least one item, which SetReserves supplies from
        ' Reserves.
        cboReserve.SelectedIndex = 0
    End Sub

    Public Function GetTimeString() As String
        ' Gives two-digit hour and minute. For example, 9 and 5 give "09:05", the form that
        ' SetTimeString reads back.
        Return String.Format("{0:00}:{1:00}", numHour.Value, numMin.Value)
    End Function

    Protected Overrides Sub InitLayout()
        MyBase.InitLayout()
        ' Label texts and visibility are applied as soon as the control joins a container, before
        ' Load. ResumeLayout(False) skips an immediate layout pass.
        Me.SuspendLayout()
        SetCustomerType()
        SetReviseMode(_reviseMode)
        Me.ResumeLayout(False)
    End Sub

    Private Sub SetCustomerType()
        ' Receipt hides the receiver, sex and sign fields. Deliver only changes the texts and
        ' leaves those fields to SetReviseMode. Any other value changes nothing.
        Select Case _deliveryOrderNo
            Case DeliveryOrderNo.Receipt
                Me.lblYotei.Text = "引予定"
                Me.lblKanryo.Text = "引完了"
                Me.lblRegular.Text = "引予定"
                Me.lblReceive.Visible = False
                Me.txtReceive.Visible = False
                Me.btnMale.Visible = False
                Me.btnFemale.Visible = False
                Me.btnSign.Visible = False
                Me.btnSeal.Visible = False
            Case DeliveryOrderNo.Deliver
                Me.lblYotei.Text = "届予定"
                Me.lblKanryo.Text = "届完了"
                Me.lblRegular.Text = "届予定"
        End Select
    End Sub
    ''' <summary>
    ''' Setting each date raises ValueChanged, which sets the flags to True. Each flag is then
    ''' reassigned so it reflects only whether the loaded date exists. If Create returns Nothing,
    ''' the held Scheduler and the controls keep their old values.
    ''' </summary>
    Public Sub SetData(orderId As Integer, customerId As Integer)
        Dim created As Scheduler = Scheduler.Create(orderId, customerId, _deliveryOrderNo)
        If created Is Nothing Then Return
        _scheduler = created
        dateFinish.Value = _scheduler.FinishDate
        _finishFlag = _scheduler.FinishDate IsNot Nothing
        dateSchedule.Value = _scheduler.ScheduledDate
        _scheduleFlag = _scheduler.ScheduledDate IsNot Nothing
        ' The value is matched against the Id member bound in SetReserves.
        cboReserve.SelectedValue = _scheduler.Reserve
        txtReceive.Text = _scheduler.Receiver
        ' A sex or sign value outside the listed cases leaves the buttons as they were.
        Select Case _scheduler.Sex
            Case ItemDef.Sex.Male : btnMale.Checked = True
            Case ItemDef.Sex.Female : btnFemale.Checked = True
        End Select
        Select Case _scheduler.Sign
            Case ItemDef.SignTypes.Sign : btnSign.Checked = True
            Case ItemDef.SignTypes.Seal : btnSeal.Checked = True
        End Select
    End Sub

    Public Sub SetEditState(state As Belmeren.dss.Forms2.EditState)
        _editState = state
        For Each ctl As Control In tblBase.Controls
            If ctl.[GetType].Equals(GetType(Tools.Controls2.ExGcDate)) Then
                DirectCast(ctl, Tools.Controls2.ExGcDate).DropDown.AllowDrop = (state <> Forms2.EditState.Reference)
                DirectCast(ctl, Tools.Controls2.ExGcDate).ReadOnly = state = Forms2.EditState.Reference
                If state = Forms2.EditState.Reference Then DirectCast(ctl, Tools.Controls2.ExGcDate).Value = Tools.Utilities.ServerDate.Now
            ElseIf ctl.[GetType]().Equals(GetType(Tools.Controls2.ExGcTextBox)) Then
                DirectCast(ctl, Tools.Controls2.ExGcTextBox).ReadOnly = state = Forms2.EditState.Reference
            ElseIf ctl.[GetType]().Equals(GetType(Tools.Controls2.ExCheckBox)) Then
                DirectCast(ctl, Tools.Controls2.ExCheckBox).ReadOnly = state = Forms2.EditState.Reference
            End If
        Next
        cboReserve.ReadOnly = state = Forms2.EditState.Reference
        ' In regular mode the reserve choice stays editable even in Reference.
        If IsRegular Then
            cboReserve.ReadOnly = False
        End If
        ' After Started or Reference, Schedule returns Nothing and the getter of Scheduler clears
        ' both dates until the user edits them.
        If state = Forms2.EditState.Reference OrElse state = Forms2.EditState.Started Then
            _scheduleFlag = False
            _finishFlag = False
        End If

        ' Repaints the invalidated areas at once instead of waiting for the message loop.
        Me.Update()
    End Sub

    Public Sub SetFinish(ByVal [date] As Date)
        ' Both the held Scheduler and the control are updated. The control's ValueChanged then
        ' sets _finishFlag.
        Me._scheduler.FinishDate = [date]
        Me.dateFinish.Value = Me._scheduler.FinishDate
    End Sub

    Public Sub SetInterrupt()
        lblYotei.Visible = False
        dateSchedule.Visible = False
        lblKanryo.Visible = False
        dateFinish.Visible = False
        txtMinutes.Visible = False
        lblMinutes.Visible = False

        lblReserve.Visible = False
        cboReserve.Visible = False

        ' These fields are shown whatever DeliveryOrderNo is. A later SetCustomerType or
        ' SetReviseMode call can hide them again.
        lblReceive.Visible = True
        txtReceive.Visible = True
        btnMale.Visible = True
        btnFemale.Visible = True
        btnSign.Visible = True
        btnSeal.Visible = True
    End Sub

    Private Sub SetRegularMode(isRegular As Boolean)
        lblYotei.Visible = Not isRegular
        dateSchedule.Visible = Not isRegular
        lblMinutes.Visible = Not isRegular
        txtMinutes.Visible = Not isRegular
        ' pnlTime takes the place of the schedule date and minutes fields. After this,
        ' ReviseMode's visibility is overridden by Not isRegular until SetReviseMode runs again.
        pnlTime.Visible = isRegular
        SetReviseMode(Not isRegular)
    End Sub

    Private Sub SetReserves()
        ' Display and value members are set before DataSource, so binding uses them at once. Each
        ' Reserves item must expose Name and Id.
        cboReserve.DisplayMember = "Name"
        cboReserve.ValueMember = "Id"
        cboReserve.DataSource = Forms2.SystemInfo.Reserves
    End Sub

    Private Sub SetReviseMode(mode As Boolean)
        lblKanryo.Visible = mode
        dateFinish.Visible = mode
        ' For Receipt these fields are left as SetCustomerType left them, which is hidden.
        If Me.DeliveryOrderNo = DeliveryOrderNo.Deliver Then
            lblReceive.Visible = mode
            txtReceive.Visible = mode
            btnMale.Visible = mode
            btnFemale.Visible = mode
            btnSign.Visible = mode
            btnSeal.Visible = mode
        End If
    End Sub

    Private Sub SetScheduler(value As Scheduler)
        ' The value must not be Nothing. Assigning the dates can raise ValueChanged and so mark
        ' both dates as entered.
        dateSchedule.Value = value.ScheduledDate
        dateFinish.Value = value.FinishDate
        cboReserve.SelectedValue = value.Reserve
        txtReceive.Text = value.Receiver
        Select Case value.Sex
            Case ItemDef.Sex.Male : btnMale.Checked = True
            Case ItemDef.Sex.Female : btnFemale.Checked = True
        End Select
        Select Case value.Sign
            Case ItemDef.SignTypes.Sign : btnSign.Checked = True
            Case ItemDef.SignTypes.Seal : btnSeal.Checked = True
        End Select
    End Sub

    Public Sub SetReserve(ByVal value As Integer)
        cboReserve.SelectedValue = value
    End Sub

    Public Sub SetTimeString(ByVal value As String)
        If value Is Nothing Then Return
        ' Accepts only five characters with a colon at index 2. For example, "09:05" gives hour 9
        ' and minute 5, while "9:05" is ignored. Non-numeric digits make Decimal.Parse throw.
        If value.Length <> 5 Then Return
        If value.Substring(2, 1).Equals(":") Then
            numHour.Value = Decimal.Parse(Belmeren.Tools.Utilities.CommonModule.Left(value, 2))
            numMin.Value = Decimal.Parse(value.Substring(3, 2))
        End If
    End Sub
#End Region
End Class

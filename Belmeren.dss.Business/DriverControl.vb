' Edits one driver's settlement on an order: a combo box picks the driver, and numeric editors
' hold sales, agreed amount, rate, four extra charges, total and advance, all backed by an
' OrderDriver in _driver. Editor events write into _driver, call its SetRate or SetAgreed and
' Calculate, then SetDriver pushes every value back into the editors. _lockEvent is set around
' each push so the editor events it fires return early instead of recalculating again. Handlers
' are attached in OnHandleCreated and detached in OnHandleDestroyed. Order and OperatorInfo must
' be set before SetDrivers or Accept, and Accept stores _driver in the order's driver list at
' OrderNo.
Imports Belmeren.Tools.Controls2.Common
Imports System.ComponentModel
Imports System.Collections.ObjectModel
Imports Belmeren.Tools.Presentation
Imports Belmeren.dss.Forms2
Imports Belmeren.Tools.Utilities
Imports Belmeren.Tools.Controls2
''' <summary>
''' 配送員用マルチビュー内コントロール
''' </summary>
Public NotInheritable Class DriverControl
    Inherits System.Windows.Forms.UserControl


#Region "コントロール宣言"
#End Region

#Region "コントロール初期処理"

    Public Sub New()

        ' Double buffering with user painting reduces flicker while SetDriver rewrites many
        ' editors in a row.
        Me.SetStyle(ControlStyles.DoubleBuffer, True)
        Me.SetStyle(ControlStyles.UserPaint, True)
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

        Driver = New OrderDriver
    End Sub


#End Region


#Region "プロパティ"
    Private WithEvents _driver As OrderDriver
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property Driver As OrderDriver
        Get
            Return _driver
        End Get
        Set(value As OrderDriver)
            ' Moves the SalesChanged subscription from the old driver to the new one and refreshes
            ' the editors under _lockEvent, so the editor events raised by SetDriver do not write
            ' back into the new driver.
            If Not Object.Equals(_driver, value) Then
                Me._lockEvent = True
                Try
                    If Not _driver Is Nothing Then
                        RemoveHandler _driver.SalesChanged, AddressOf OnSalesChanged
                    End If
                    _driver = value
                    SetDriver()
                    AddHandler _driver.SalesChanged, AddressOf OnSalesChanged
                Finally

                    Me._lockEvent = False
                End Try

            End If
        End Set
    End Property
    Private _OperatorInfo As OperatorInfo
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property OperatorInfo() As OperatorInfo
        Get
            Return _OperatorInfo
        End Get
        Set(value As OperatorInfo)
            ' A null operator is rejected because SetDrivers and the edit dialog both pass it on.
            If (value Is Nothing) Then
                Throw New System.ArgumentNullException("value", "パラメーターにヌルの参照が渡されました。")
            End If
            Dim p0 As OperatorInfo
            p0 = _OperatorInfo
            If Not Object.Equals(p0, value) Then
                _OperatorInfo = value
            End If
        End Set
    End Property
    Private _Order As Order
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property Order As Order
        Get
            Return _Order
        End Get
        Set(ByVal value As Order)
            If Not Object.Equals(_Order, value) Then
                _Order = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Slot in the order's driver list that Accept writes this driver into.
    ''' </summary>
    Private _OrderNo As Integer
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property OrderNo As Integer
        Get
            Return _OrderNo
        End Get
        Set(value As Integer)
            If _OrderNo <> value Then
                _OrderNo = value
            End If
        End Set
    End Property
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property Sales() As Decimal?
        Get
            ' Reads and writes go straight through to the driver, so this property is only valid
            ' while Driver is set.
            Return _driver.Sales
        End Get
        Set(value As Decimal?)
            ' A Nothing value makes the comparison Nothing, which falls to the Else branch, so
            ' both Nothing and negative amounts are stored as 0; for example -500 becomes 0.
            If value >= 0 Then
                _driver.Sales = value
            Else
                _driver.Sales = 0
            End If
        End Set
    End Property
    ''' <summary>
    ''' Set only while Clear runs, so that resetting numSales does not write into the driver.
    ''' </summary>
    Private _isClear As Boolean

    ''' <summary>
    ''' 売上金額が読み取り専用か取得または設定します。
    ''' </summary>
    <Category("動作"), _
     Description("売上金額が読み取り専用か取得または設定します。"), _
     DefaultValue(GetType(Boolean), "True")> _
    Public Property SalesReadOnly As Boolean
        Get
            Return numSales.ReadOnly
        End Get
        Set(value As Boolean)
            ' SetReadOnlyControls also sets numSales.ReadOnly and its colour, so a later
            ' edit-state change overrides this value.
            Me.numSales.ReadOnly = value
            If value Then
                numSales.BackColor = Color.AliceBlue
            Else
                numSales.BackColor = SystemColors.Window
            End If
        End Set
    End Property

    Private ReadOnly _Table As DataTable
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property Table As DataTable
        Get
            Return Me._Table
        End Get
    End Property
    Private _VisibleEditButton As Boolean = True
    ''' <summary>
    ''' 更新ボタンの表示状態を取得または設定します。
    ''' </summary>
    <Category("表示"), _
     Description("更新ボタンの表示状態を取得または設定します。"), _
     DefaultValue(GetType(Boolean), "True")> _
    Public Property VisibleEditButton As Boolean
        Get
            Return _VisibleEditButton
        End Get
        Set(value As Boolean)
            _VisibleEditButton = value
            ' With no driver selected (DriverId 0) the button stays hidden whatever the setting
            ' is; the setting takes effect again once a driver is chosen in
            ' OnSelectedIndexChanged.
            If _driver.DriverId = 0 Then
                Me.btnEdit.Visible = False
            Else
                Me.btnEdit.Visible = _VisibleEditButton
            End If

        End Set
    End Property
#End Region

#Region "Handles"
    ''' <summary>
    ''' Raised after the user picks a different entry in the combo box, once the driver has been
    ''' updated and _lockEvent released.
    ''' </summary>
    Public Event DriverChanged(sender As Object, e As EventArgs)

    Private Sub btnEdit_Click(ByVal sender As Object, e As EventArgs)
        ShowOrderDriverForm()
    End Sub
    Private Sub cboDriver_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
        ' Any key pressed in the combo box opens the selection window instead of typing into the
        ' list.
        ShowSelectWindow()
    End Sub
    Private Sub numAdvance_ValueChanged(ByVal sender As Object, e As EventArgs)
        _driver.Advance = Me.numAdvance.Value
    End Sub

    Private Sub numSales_ValueChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' Ignored during Clear and during SetDriver pushes, and written only when the value
        ' differs, so echoes of the same amount leave the driver untouched.
        If Not _isClear Then
            If Not _lockEvent Then
                If _driver.Sales = Me.numSales.Value Then
                Else
                    _driver.Sales = Me.numSales.Value
                End If
            End If
        End If
    End Sub

    Private Sub OnAgreedChanged(sender As Object, e As EventArgs)
        If Not Me._lockEvent Then
            Me._lockEvent = True
            Try
                ' The agreed amount drives the rate here, the reverse of OnRateChanged. SetRate is
                ' skipped when Sales is 0 or Nothing, because a nullable comparison with Nothing
                ' leaves the If condition false.
                _driver.Agreed = Me.numAgreed.Value
                If Not _driver.Sales = 0 Then
                    _driver.SetRate()
                End If
                _driver.Calculate()
                SetDriver()
            Finally
                Me._lockEvent = False
            End Try
        End If
    End Sub

    ''' <summary>
    ''' OnCreateControl runs once, when the control is first created, so the extra-charge captions
    ''' are read from SystemInfo only then.
    ''' </summary>
    Protected Overrides Sub OnCreateControl()
        MyBase.OnCreateControl()

        If SystemInfo.HasInstance Then

            ' Labels show only the first four characters of each configured extra-charge name, and
            ' the tooltips on both label and editor carry the full name.
            Me.lblExtra1.Text = CommonModule.Left(SystemInfo.DriverBillExtraCharge1, 4)
            Me.lblExtra2.Text = CommonModule.Left(SystemInfo.DriverBillExtraCharge2, 4)
            Me.lblExtra3.Text = CommonModule.Left(SystemInfo.DriverBillExtraCharge3, 4)
            Me.lblExtra4.Text = CommonModule.Left(SystemInfo.DriverBillExtraCharge4, 4)
            Me.ToolTip1.SetToolTip(Me.lblExtra1, SystemInfo.DriverBillExtraCharge1)
            Me.ToolTip1.SetToolTip(Me.lblExtra2, SystemInfo.DriverBillExtraCharge2)
            Me.ToolTip1.SetToolTip(Me.lblExtra3, SystemInfo.DriverBillExtraCharge3)
            Me.ToolTip1.SetToolTip(Me.lblExtra4, SystemInfo.DriverBillExtraCharge4)
            Me.ToolTip1.SetToolTip(Me.numExtra1, SystemInfo.DriverBillExtraCharge1)
            Me.ToolTip1.SetToolTip(Me.numExtra2, SystemInfo.DriverBillExtraCharge2)
            Me.ToolTip1.SetToolTip(Me.numExtra3, SystemInfo.DriverBillExtraCharge3)
            Me.ToolTip1.SetToolTip(Me.numExtra4, SystemInfo.DriverBillExtraCharge4)
        End If


    End Sub
    Private Sub OnRateChanged(sender As Object, e As EventArgs)
        ' GetValueOrDefault turns a Nothing comparison into False, so rate edits are applied when
        ' Sales is nonzero or Nothing and ignored only when Sales is exactly 0.
        If Not (_driver.Sales = 0).GetValueOrDefault() Then
            If Not _lockEvent Then
                Me._lockEvent = True
                Try
                    _driver.Rate = numRate.Value
                    _driver.SetAgreed()
                    _driver.Calculate()
                    SetDriver()
                Finally
                    Me._lockEvent = False
                End Try
            End If
        End If
    End Sub
    Private Sub OnValueChanged(sender As Object, ByVal e As EventArgs)
        If Not Me._lockEvent Then
            Me._lockEvent = True
            Try
                ' Shared TextChanged handler for the four extra-charge editors. It fires on each
                ' text edit, so it first checks whether the sender's value already matches the
                ' driver's.
                Dim num As GrapeCity.Win.Editors.GcNumber = DirectCast(sender, GrapeCity.Win.Editors.GcNumber)
                If num.Name = "numExtra1" Then
                    If num.Value = _driver.Extra1 Then
                        ' Exit Sub inside the Try still runs the Finally block, so _lockEvent is
                        ' released on this early return.
                        Exit Sub
                    End If
                End If
                If num.Name = "numExtra2" Then
                    If num.Value = _driver.Extra2 Then
                        Exit Sub
                    End If
                End If
                If num.Name = "numExtra3" Then
                    If num.Value = _driver.Extra3 Then
                        Exit Sub
                    End If
                End If
                If num.Name = "numExtra4" Then
                    If num.Value = _driver.Extra4 Then
                        Exit Sub
                    End If
                End If
                ' All four extras are copied at once rather than only the sender's, keeping the
                ' driver consistent with whatever the editors show.
                _driver.Extra1 = Me.numExtra1.Value
                _driver.Extra2 = Me.numExtra2.Value
                _driver.Extra3 = Me.numExtra3.Value
                _driver.Extra4 = Me.numExtra4.Value
                _driver.Calculate()
                SetDriver()
            Finally
                Me._lockEvent = False
            End Try
        End If
    End Sub
    ''' <summary>
    ''' ライダー情報イベント
    ''' </summary>
    Private Sub OnSalesChanged(sender As Object, e As EventArgs)
        ' Recalculates whenever the driver reports a sales change, wherever it came from; only the
        ' push into the editors is locked, so their events do not feed back into the driver.
        _driver.SetAgreed()
        _driver.Calculate()
        Try
            Me._lockEvent = True
            SetDriver()
        Finally
            Me._lockEvent = False
        End Try
    End Sub
    Private Sub OnSelectedIndexChanged(sender As Object, e As EventArgs)
        If Not Me._lockEvent Then
            Me._lockEvent = True
            Try
                ' Index 0 holds the DriverId 0 entry that SetDrivers sorts first, so the edit
                ' button appears only for a real driver.
                If _VisibleEditButton Then
                    Me.btnEdit.Visible = cboDriver.SelectedIndex <> 0
                End If
                Dim sd As Driver = TryCast(cboDriver.SelectedItem, Driver)
                ' If the selected item is not a Driver, sd is Nothing and this line throws; the
                ' Finally block still releases the lock.
                _driver.DriverId = sd.DriverId
                If _driver.DriverId = 0 Then

                    ' With no driver the rate is zeroed and no agreed amount is derived;
                    ' SetReadOnlyControls then locks the amount editors.
                    _driver.Rate = 0
                    SetReadOnlyControls()
                    SetDriver()
                Else
                    ' A real driver starts from that driver's default rate; SetAgreed and
                    ' Calculate then derive the agreed amount and total from it.
                    _driver.Rate = sd.Rate

                    ' Called before SetDriver because read-only state depends on the new DriverId.
                    SetReadOnlyControls()

                    _driver.SetAgreed()
                    _driver.Calculate()
                    SetDriver()
                End If
            Finally
                Me._lockEvent = False
            End Try
            ' Raised outside the locked block, so values set by SetDriver (which runs under the
            ' lock) never raise it; only user selections and ShowSelectWindow do.
            RaiseEvent DriverChanged(Me, EventArgs.Empty)
        End If


    End Sub
    Protected Overrides Sub OnHandleCreated(e As EventArgs)
        MyBase.OnHandleCreated(e)

        AddHandler btnEdit.Click, AddressOf btnEdit_Click
        AddHandler cboDriver.KeyPress, AddressOf cboDriver_KeyPress
        AddHandler cboDriver.SelectedIndexChanged, AddressOf OnSelectedIndexChanged
        AddHandler numAdvance.ValueChanged, AddressOf numAdvance_ValueChanged
        AddHandler numSales.ValueChanged, AddressOf numSales_ValueChanged
        AddHandler numAgreed.ValueChanged, AddressOf OnAgreedChanged
        AddHandler numExtra1.TextChanged, AddressOf OnValueChanged
        AddHandler numExtra2.TextChanged, AddressOf OnValueChanged
        AddHandler numExtra3.TextChanged, AddressOf OnValueChanged
        AddHandler numExtra4.TextChanged, AddressOf OnValueChanged
        AddHandler numRate.ValueChanged, AddressOf OnRateChanged
        ' The Driver setter has already subscribed, so removing first leaves exactly one
        ' SalesChanged handler, including when the handle is recreated after OnHandleDestroyed
        ' removed it.
        If Not _driver Is Nothing Then
            RemoveHandler _driver.SalesChanged, AddressOf OnSalesChanged
            AddHandler _driver.SalesChanged, AddressOf OnSalesChanged
        End If
    End Sub

    Protected Overrides Sub OnHandleDestroyed(e As EventArgs)

        RemoveHandler btnEdit.Click, AddressOf btnEdit_Click
        RemoveHandler cboDriver.KeyPress, AddressOf cboDriver_KeyPress
        RemoveHandler cboDriver.SelectedIndexChanged, AddressOf OnSelectedIndexChanged
        RemoveHandler numAdvance.ValueChanged, AddressOf numAdvance_ValueChanged
        RemoveHandler numSales.ValueChanged, AddressOf numSales_ValueChanged
        RemoveHandler numAgreed.ValueChanged, AddressOf OnAgreedChanged
        RemoveHandler numExtra1.TextChanged, AddressOf OnValueChanged
        RemoveHandler numExtra2.TextChanged, AddressOf OnValueChanged
        RemoveHandler numExtra3.TextChanged, AddressOf OnValueChanged
        RemoveHandler numExtra4.TextChanged, AddressOf OnValueChanged
        RemoveHandler numRate.ValueChanged, AddressOf OnRateChanged
        If Not _driver Is Nothing Then
            RemoveHandler _driver.SalesChanged, AddressOf OnSalesChanged
        End If
        MyBase.OnHandleDestroyed(e)
    End Sub


#End Region

#Region "プライベート変数"
    ''' <summary>
    ''' EditState.Reference makes the whole control view-only; see SetReadOnlyControls.
    ''' </summary>
    Private _editStatus As EditState
    ''' <summary>
    ''' Re-entrancy guard: true while code is pushing values into editors, so editor change handlers
    ''' return without touching the driver.
    ''' </summary>
    Private _lockEvent As Boolean

#End Region

#Region "パブリック メソッド"
    Public Sub Accept()
        ' The order's driver list is created on first use, keyed by the order's id.
        If Me._Order.Drivers Is Nothing Then
            Me._Order.Drivers = OrderDrivers.Create(Me._Order.OrderId)
        End If
        Me._Order.Drivers.SetDriver(Me._driver, Me._OrderNo)
    End Sub
    Public Sub Clear()
        Try
            Me._isClear = True
            ' The combo reset below is not covered by _isClear: it runs OnSelectedIndexChanged as
            ' usual when the index actually changes.
            Me._driver.Clear()
            If Me.cboDriver.Items.Count <> 0 Then
                Me.cboDriver.SelectedIndex = 0
            End If
            Me.numSales.Value = 0
            Me.numAgreed.Value = 0
            Me.numRate.Value = 0

            Me.numExtra1.Value = 0
            Me.numExtra2.Value = 0
            Me.numExtra3.Value = 0
            Me.numExtra4.Value = 0
            Me.numTotal.Value = 0
            Me.numAdvance.Value = 0
        Finally
            Me._isClear = False
        End Try
    End Sub
    Public Sub SetDriver()

        ' Every caller in this class sets _lockEvent first, so the editor events raised here do
        ' not write back into the driver.
        If Me.cboDriver.Items.Count <> 0 Then
            Me.cboDriver.SelectedValue = _driver.DriverId
        End If
        Me.numAdvance.Value = _driver.Advance
        Me.numSales.Value = _driver.Sales
        Me.numAgreed.Value = _driver.Agreed
        ' A rate of zero or less shows 0. A positive rate is shown only when Sales is a nonzero
        ' value; when Sales is 0 or Nothing the rate editor keeps its previous value.
        If _driver.Rate <= 0 Then

            numRate.Value = 0
        ElseIf Not _driver.Sales = 0 Then
            numRate.Value = _driver.Rate
        End If
        Me.numExtra1.Value = _driver.Extra1
        Me.numExtra2.Value = _driver.Extra2
        Me.numExtra3.Value = _driver.Extra3
        Me.numExtra4.Value = _driver.Extra4
        Me.numTotal.Value = _driver.Total
    End Sub
    ''' <summary>
    ''' コンボボックスの設定
    ''' </summary>
    Public Sub SetDrivers()
        Try
            ' Orders before Delivered list only active drivers, while delivered or later orders
            ' list all drivers, so a driver recorded earlier can still be shown.
            Dim status As DriverAciveType = DriverAciveType.All
            If Me._Order.Status < Belmeren.Mivetia.Common.SlipStatus.Delivered Then
                status = DriverAciveType.Active
            End If


            Dim c As ObservableCollection(Of Driver) = Drivers.Create(Me.OperatorInfo, status, True, True)

            ' Sorted with exclusive drivers first, then by Kana; the three queries below keep that
            ' order within each group.
            Dim et As IEnumerable(Of Driver) = (From d As Driver In c Order By d.IsExclusive Descending, d.Kana)
            Dim notRetired As IEnumerable(Of Driver) = (From d As Driver In et Where d.DriverId = 0)

            Dim busy As IEnumerable(Of Driver) = (From d As Driver In et Where d.IsRetired = False AndAlso d.DriverId <> 0)

            Dim retired As IEnumerable(Of Driver) = (From d As Driver In et Where d.IsRetired)

            ' Final order: DriverId 0 entries, then non-retired drivers, then retired ones. Union
            ' keeps the first occurrence of any item present in more than one group.
            c = New ObservableCollection(Of Driver)(notRetired.Union(busy.Union(retired)))

            ' ValueMember is set before DataSource so SelectedValue maps to DriverId as soon as
            ' items bind.
            Me.cboDriver.ValueMember = "DriverId"
            Me.cboDriver.DataSource = c
            Me.cboDriver.DisplayMember = "Name"
        Catch ex As Exception
            ' A TopMost owner form keeps the error message in front of other windows.
            Using owner As New Form() With {.TopMost = True}
                MessageBox.Show(owner, String.Format(Belmeren.Tools.Utilities.Message.MessageText.ErrorDatabaseSelect, ex.Message), "belmeren.dss.Business.RiderControl.SetData", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Using
        End Try
    End Sub
    Public Sub SetEditState(state As EditState)
        Me._editStatus = state
        Me.SetReadOnlyControls()
    End Sub
    Public Sub SetFocusDrivers()
        Me.cboDriver.Focus()
    End Sub
    Private Sub SetReadOnlyControls()
        ' In Reference mode everything is locked; otherwise the amount editors are still locked
        ' while no driver is selected.
        Dim isReadOnly As Boolean = (Me._editStatus = EditState.Reference)


        Me.cboDriver.ReadOnly = isReadOnly
        If (isReadOnly) Then
            ' AliceBlue marks read-only fields and White editable ones, the same colours
            ' SalesReadOnly uses for read-only.
            Me.cboDriver.BackColor = Color.AliceBlue
        Else
            Me.cboDriver.BackColor = Color.White
        End If
        If Not isReadOnly Then

            isReadOnly = (Me._driver Is Nothing) OrElse (Me._driver.DriverId = 0)
        End If
        Me.numSales.ReadOnly = isReadOnly
        Me.numAgreed.ReadOnly = isReadOnly
        Me.numRate.ReadOnly = isReadOnly
        Me.numExtra1.ReadOnly = isReadOnly
        Me.numExtra2.ReadOnly = isReadOnly
        Me.numExtra3.ReadOnly = isReadOnly
        Me.numExtra4.ReadOnly = isReadOnly
        Me.numAdvance.ReadOnly = isReadOnly
        If (isReadOnly) Then
            Me.numSales.BackColor = Color.AliceBlue
            Me.numAgreed.BackColor = Color.AliceBlue
            Me.numRate.BackColor = Color.AliceBlue
            Me.numExtra1.BackColor = Color.AliceBlue
            Me.numExtra2.BackColor = Color.AliceBlue
            Me.numExtra3.BackColor = Color.AliceBlue
            Me.numExtra4.BackColor = Color.AliceBlue
            Me.numAdvance.BackColor = Color.AliceBlue
        Else
            Me.numSales.BackColor = Color.White
            Me.numAgreed.BackColor = Color.White
            Me.numRate.BackColor = Color.White
            Me.numExtra1.BackColor = Color.White
            Me.numExtra2.BackColor = Color.White
            Me.numExtra3.BackColor = Color.White
            Me.numExtra4.BackColor = Color.White
            Me.numAdvance.BackColor = Color.White
        End If


    End Sub
    Private Sub ShowOrderDriverForm()
        ' Accept first so the dialog works on the order with this control's current edits.
        Me.Accept()
        Using dialog As New OrderDriverForm
            dialog.OperatorInfo = Me.OperatorInfo
            dialog.Order = Me._Order
            If dialog.ShowDialog(Me) = DialogResult.OK Then
                ' After OK the control reloads the driver from slot 1 of the order's list, which
                ' also resubscribes SalesChanged and refreshes the editors.
                Me.Driver = Me._Order.Drivers.GetDriver(1)
            End If
        End Using

    End Sub
    Private Sub ShowSelectWindow()
        ' Selection is blocked in Reference mode, matching the read-only combo box.
        If Me._editStatus <> EditState.Reference Then
            Dim dialog As New DriverSelectWindow
            ' The window opens offset from the control's screen position: if PointToScreen returns
            ' (300, 400), it appears at left 400, top 300.
            dialog.Left = Me.PointToScreen(Me.Location).X + 100
            dialog.Top = Me.PointToScreen(Me.Location).Y - 100
            dialog.ShowDialog()
            If dialog.IsSelect Then
                ' Setting SelectedValue outside _lockEvent runs OnSelectedIndexChanged, which
                ' applies the driver's rate, recalculates and raises DriverChanged.
                Me.cboDriver.SelectedValue = dialog.DriverId
            End If

        End If
    End Sub
#End Region

End Class

Imports System.IO
Imports System.Xml.Serialization
Imports Belmeren.Database
Imports Belmeren.dss.Forms2
Imports Belmeren.Tools.Utilities.Message
Imports MySql.Data.MySqlClient

''' <summary>
''' 配車画面 (配送情報): スポットか常駐便の伝票と配送者の一覧を、表示する日・伝票状態・配送種別・配送者の種別とグループで絞って表示し、
''' 一定時間ごとに最新にします。伝票詳細 (F3) で伝票の画面を開き、配車 (F4) で選んだ配送者を選んだ伝票に割り当てます。求貨求車 (F1) と勤怠情報 (F8) の画面も開きます。
''' 表示の設定 (フォント、位置と大きさ、列幅) は利用者ごとに保存します。
''' </summary>
Partial Public NotInheritable Class DeliveryForm

    ''' <summary>開き終えたか (画面の定義がチェックを付ける間は一覧を読みません)</summary>
    Private _isLoaded As Boolean

    ''' <summary>スポットの伝票状態の欄と状態の値</summary>
    Private ReadOnly _spotStatuses As New Dictionary(Of CheckBox, Integer())
    ''' <summary>常駐便の伝票状態の欄と状態の値</summary>
    Private ReadOnly _charterStatuses As New Dictionary(Of CheckBox, Integer())

    ''' <summary>
    ''' The sort lists are handed to the grid helpers here, so the grids keep the same list objects
    ''' for the life of the form.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        _SortItemsCharter = New List(Of SortItem)
        _SortItemsSpot = New List(Of SortItem)
        _Forms = New List(Of OrderEditForm)
        _Positions = New Positions()
        _OperateGridCharter = New OperateGridDeliverCharter(multiRowCharter, _SortItemsCharter)
        _OperateGridSpot = New OperateGridDeliverSpot(multiRowSpot, _SortItemsSpot)
        _OperateGridDriver = New OperateGridDriver(multiRowDriver, New List(Of SortItem))
        ' Each status box maps to one or more status values, and SearchDeliveries joins the values
        ' of the checked boxes. chkSpotArrange alone gives {20, 25}.
        _spotStatuses.Add(chkSpotNotYet, {10})
        _spotStatuses.Add(chkSpotReserve, {15})
        _spotStatuses.Add(chkSpotArrange, {20, 25})
        _spotStatuses.Add(chkSpotReceipt, {30})
        _spotStatuses.Add(chkSpotDeliver, {40})
        _spotStatuses.Add(chkSpotFinish, {50})
        _spotStatuses.Add(chkSpotFixed, {60})
        _charterStatuses.Add(chkCharterNotYet, {10})
        ' For charter orders one box covers every in-progress value, from 15 through 40.
        _charterStatuses.Add(chkCharterBusiness, {15, 20, 25, 30, 40})
        ' 50 and 60 are also the values that KeyF04 refuses to dispatch (status >= 50).
        _charterStatuses.Add(chkCharterFinish, {50, 60})
    End Sub

#Region " 読み込みと保存 "

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        ' Nothing is loaded in the designer or before the system information exists, so the timer
        ' and the searches never start there.
        If DesignMode OrElse Not SystemInfo.HasInstance Then
            Return
        End If
        ' While _IsInit is True, the pattern, status and group events that fire during setup do
        ' not start a search. The single Search after the Finally block does the first load
        ' instead.
        _IsInit = True
        Try
            CloseCancel = False
            ' cbtn02, cbtn09, cbtn10 and cbtn11 have no click handlers here, so they are disabled.
            For Each unused In {cbtn02, cbtn09, cbtn10, cbtn11}
                unused.Enabled = False
            Next
            itemReqTransport.Enabled = False
            cboPattern1.DataSource = PatternInfos.Create(OperatorInfo, False)
            ' Every pattern starts checked. The CollectionChanged handler is attached after this
            ' loop, so these additions never trigger a search.
            For Each pattern In cboPattern1.Items
                cboPattern1.CheckedItems.Add(pattern)
            Next
            ' When _IsInit is set, this handler does nothing. SetAllPatternsChecked relies on that
            ' to run one search instead of one search per item.
            AddHandler cboPattern1.CheckedItems.CollectionChanged, Sub() If Not _IsInit Then SearchDeliveries()
            SetRiderGroups()
            SetDefaultConditions()
            ' The saved setting is applied after the defaults. It only restores the font, size,
            ' position, splitter and column widths, not the check boxes.
            ApplySetting(LoadSetting())
            ' The panel's checked value is cast straight to eDisplayMode, so it must be 100 (Spot)
            ' or 120 (Charter).
            m_displayMode = CType(CInt(pnlOrderTypeDeliver.CheckedValue), eDisplayMode)
            SetDisplayMode()
        Finally
            _IsInit = False
        End Try
        ' _isLoaded is set only after the Finally block, so the first Search below is the first
        ' read of the lists.
        _isLoaded = True
        Search()
        ' The timer starts after the first Search, which sets _PreviousUpdate. Without that value
        ' the first tick would always reload.
        tmrLatest.Start()
    End Sub

    Protected Overrides Sub OnFormClosed(ByVal e As FormClosedEventArgs)
        ' The timer is stopped first, so no tick can run a search while the form is closing.
        tmrLatest.Stop()
        If _TrafficInfoWindow IsNot Nothing Then
            ' The window's Closed handler (set in KeyF01) sets the field back to Nothing.
            _TrafficInfoWindow.Close()
        End If
        ' The settings are written on every close, including the font chosen with F7, which is not
        ' saved anywhere else.
        SaveSetting()
        MyBase.OnFormClosed(e)
    End Sub

    ''' <summary>配送者のグループの選択肢 (先頭は空 = すべて)</summary>
    Private Sub SetRiderGroups()
        Dim table As New DataTable()
        table.Columns.Add("item_value", GetType(Integer))
        table.Columns.Add("item_name", GetType(String))
        ' Row 0 with an empty name means all groups. SearchDrivers turns the value 0 into GroupId
        ' 0.
        table.Rows.Add(0, "")
        Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
            ' Deleted groups are left out, and the rest are ordered by order_no and then id.
            For Each row As DataRow In db.GetDataTable("select id, group_mei from m_driver_group where sakujo_flg = 0 order by order_no, id").Rows
                table.Rows.Add(row("id"), Convert.ToString(row("group_mei")))
            Next
        End Using
        cboRiderGroup.DisplayMember = "item_name"
        cboRiderGroup.ValueMember = "item_value"
        ' The display and value members are set before the DataSource. Any SelectedValueChanged
        ' raised by binding comes while _IsInit is True, so it starts no search.
        cboRiderGroup.DataSource = table
    End Sub

    ''' <summary>
    ''' 表示する日と伝票状態の初期値: 画面の定義でどの日もチェックされていなければ本日を、スポットのどの状態もチェックされていなければ
    ''' 完了・確定の前の状態を、配送者の種別がどちらもチェックされていなければ両方をチェックします (開いたときに手配の要る伝票と配送者が見えるように)。
    ''' </summary>
    Private Sub SetDefaultConditions()
        If Not {chkDateYesterday, chkDateToday, chkDateTomorrow, chkDateAfter}.Any(Function(box) box.Checked) Then
            chkDateToday.Checked = True
        End If
        If Not _spotStatuses.Keys.Any(Function(box) box.Checked) Then
            For Each box In {chkSpotNotYet, chkSpotReserve, chkSpotArrange, chkSpotReceipt, chkSpotDeliver}
                box.Checked = True
            Next
        End If
        If Not chkRiderCharter.Checked AndAlso Not chkRiderSpot.Checked Then
            chkRiderCharter.Checked = True
            chkRiderSpot.Checked = True
        End If
    End Sub

    ''' <summary>設定を保存するファイル</summary>
    Private Shared ReadOnly Property SettingPath As String
        Get
            ' The file sits under the user's local application data folder. SaveSetting creates
            ' the folder the first time it is needed.
            Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "Belmeren", "DeliveryFormSetting.xml")
        End Get
    End Property

    ''' <summary>保存した設定 (なければ既定の設定)</summary>
    Private Shared Function LoadSetting() As DeliveryFormSetting
        Try
            If File.Exists(SettingPath) Then
                Using stream = File.OpenRead(SettingPath)
                    ' Malformed XML makes Deserialize throw InvalidOperationException, which is
                    ' caught below, and the default setting is returned.
                    Return DirectCast(New XmlSerializer(GetType(DeliveryFormSetting)).Deserialize(stream), DeliveryFormSetting)
                End Using
            End If
        Catch ex As InvalidOperationException
            ' A damaged file gives the default setting.
        End Try
        Return New DeliveryFormSetting()
    End Function

    ''' <summary>フォント・位置と大きさ・仕切り・列幅を画面に当てます。</summary>
    Private Sub ApplySetting(ByVal setting As DeliveryFormSetting)
        ' One Font object is shared by all three grids and by the F7 dialog.
        _Font = New Font(setting.FontName, setting.FontSize, setting.FontStyle)
        For Each grid In {multiRowCharter, multiRowSpot, multiRowDriver}
            grid.Font = _Font
        Next
        Size = New Size(setting.Width, setting.Height)
        _Position = New Point(setting.LocationX, setting.LocationY)
        ' An empty point (0, 0) means no saved position, so the designer's start position is kept.
        ' A window really saved at (0, 0) therefore reopens at the default place.
        If _Position <> Point.Empty Then
            StartPosition = FormStartPosition.Manual
            Location = _Position
        End If
        ' The splitter value must lie strictly between 0 and the container width. With a container
        ' 800 wide, a saved 900 or 0 is ignored.
        If setting.SplitterDistance > 0 AndAlso setting.SplitterDistance < SplitContainer1.Width Then
            SplitContainer1.SplitterDistance = setting.SplitterDistance
        End If
        ' Each grid's saved widths are applied by Positions.Apply, which skips unknown cells and
        ' widths that are not positive numbers.
        _Positions.Apply(multiRowCharter, setting.Charter)
        _Positions.Apply(multiRowSpot, setting.Spot)
        _Positions.Apply(multiRowDriver, setting.Driver)
    End Sub

    ''' <summary>今の表示の設定を保存します。</summary>
    Private Sub SaveSetting()
        ' The values are read from the live form and grids. The column widths come from
        ' Positions.GetText, so hidden columns are not saved.
        Dim setting As New DeliveryFormSetting With {
            .FontName = _Font.Name, .FontSize = _Font.Size, .FontStyle = _Font.Style,
            .Width = Width, .Height = Height, .LocationX = Location.X, .LocationY = Location.Y,
            .SplitterDistance = SplitContainer1.SplitterDistance,
            .Charter = _Positions.GetText(multiRowCharter), .Spot = _Positions.GetText(multiRowSpot), .Driver = _Positions.GetText(multiRowDriver)}
        Try
            ' CreateDirectory does nothing if the folder already exists.
            Directory.CreateDirectory(Path.GetDirectoryName(SettingPath))
            ' File.Create overwrites any earlier file, so only the latest setting is kept.
            Using stream = File.Create(SettingPath)
                Call New XmlSerializer(GetType(DeliveryFormSetting)).Serialize(stream, setting)
            End Using
        Catch ex As IOException
            ' The setting is not kept when the file cannot be written.
        End Try
    End Sub

#End Region

#Region " 検索 "

    ''' <summary>表示条件で伝票と配送者の一覧を読み直します。</summary>
    Private Sub Search()
        SearchDeliveries()
        SearchDrivers()
    End Sub

    ''' <summary>表示中の種別 (スポットか常駐便) の伝票の一覧を読み直します。</summary>
    Private Sub SearchDeliveries()
        ' The same guard as in SearchDrivers: no reads during OnLoad's setup or before the form
        ' has loaded.
        If _IsInit OrElse Not _isLoaded Then
            Return
        End If
        ' Both grid helpers are treated as OperateGridDelivery, so the same condition and load
        ' code serves either mode.
        Dim grid As OperateGridDelivery = If(m_displayMode = eDisplayMode.Charter, CType(_OperateGridCharter, OperateGridDelivery), _OperateGridSpot)
        Dim statuses = If(m_displayMode = eDisplayMode.Charter, _charterStatuses, _spotStatuses)
        ' Statuses joins the values of the checked boxes in the current mode. With Arrange and
        ' Receipt checked in Spot mode, it becomes {20, 25, 30}.
        grid.Condition = New DeliveryCondition With {
            .Days = SelectedDays(),
            .Statuses = statuses.Where(Function(pair) pair.Key.Checked).SelectMany(Function(pair) pair.Value).ToList(),
            .PatternIds = cboPattern1.CheckedItems.OfType(Of PatternInfo)().Select(Function(p) p.Id).ToList()}
        ' If patterns exist but none is checked, the status list is emptied so the list comes back
        ' empty. If there are no patterns at all, the statuses are kept.
        If grid.Condition.PatternIds.Count = 0 AndAlso cboPattern1.Items.Count > 0 Then
            ' No pattern checked shows no order, as no status checked does.
            grid.Condition.Statuses.Clear()
        End If
        ' The load and the timestamp read share one connection. If Load throws, _PreviousUpdate
        ' keeps its old value, so the next tick tries again.
        Run(Sub(db)
                grid.Load(db)
                _PreviousUpdate = LatestUpdate(db)
            End Sub)
    End Sub

    ''' <summary>配送者の一覧を読み直します。</summary>
    Private Sub SearchDrivers()
        If _IsInit OrElse Not _isLoaded Then
            Return
        End If
        ' Both flags are passed through as they are, and the driver grid helper applies them when
        ' it loads.
        _OperateGridDriver.ShowCharter = chkRiderCharter.Checked
        _OperateGridDriver.ShowSpot = chkRiderSpot.Checked
        ' No selection or a DBNull value both become group 0, the same as the empty "all" row.
        _OperateGridDriver.GroupId = If(cboRiderGroup.SelectedValue Is Nothing OrElse IsDBNull(cboRiderGroup.SelectedValue), 0, CInt(cboRiderGroup.SelectedValue))
        Run(Sub(db) _OperateGridDriver.Load(db))
    End Sub

    ''' <summary>チェックされた表示の日 (前日・本日・明日・以降) の範囲</summary>
    Private Function SelectedDays() As List(Of Tuple(Of Date, Date?))
        ' Today is read once, so all the ranges use the same day even if midnight passes during
        ' the call.
        Dim today = Date.Today
        Dim days As New List(Of Tuple(Of Date, Date?))
        ' Each pair is a start day and the next day. When today is D, yesterday is (D-1, D), today
        ' is (D, D+1), tomorrow is (D+1, D+2), and "after" is (D+2, no end).
        If chkDateYesterday.Checked Then days.Add(Tuple.Create(today.AddDays(-1), New Date?(today)))
        If chkDateToday.Checked Then days.Add(Tuple.Create(today, New Date?(today.AddDays(1))))
        If chkDateTomorrow.Checked Then days.Add(Tuple.Create(today.AddDays(1), New Date?(today.AddDays(2))))
        If chkDateAfter.Checked Then days.Add(Tuple.Create(today.AddDays(2), New Date?()))
        Return days
    End Function

    ''' <summary>伝票の最後の更新日時 (最新にするかの判断に使います)</summary>
    Private Shared Function LatestUpdate(ByVal db As MySqlFacade) As Date
        ' A slip that was never updated counts by its registration time. With no slips, max
        ' returns NULL, and the function returns Date.MinValue.
        Dim value = db.ExecuteScalar("select max(coalesce(update_date, touroku_date)) from d_denpyou")
        Return If(value Is Nothing OrElse IsDBNull(value), Date.MinValue, Convert.ToDateTime(value))
    End Function

    ''' <summary>データベースの処理を待ちカーソルで行い、失敗は知らせます。</summary>
    Private Sub Run(ByVal action As Action(Of MySqlFacade))
        ' The earlier cursor is kept and put back in the Finally block, even when the action
        ' throws.
        Dim cursor = Me.Cursor
        Me.Cursor = Cursors.WaitCursor
        Try
            Using db = MySqlFacade.Create(ConnectionInfo.ConnectionString)
                action(db)
            End Using
        Catch ex As MySqlException
            ' Only MySqlException is caught and shown here. Any other exception goes on to the
            ' caller.
            MessageBox.Show(Me, String.Format(MessageText.ErrorDatabaseSelect, ex.Message), Caption.ErrorDatabase, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Me.Cursor = cursor
        End Try
    End Sub

    ''' <summary>表示する種別の伝票の一覧と伝票状態の欄だけを見せます。</summary>
    Private Sub SetDisplayMode()
        ' Only one delivery grid and its status panel are visible at a time.
        Dim charter = m_displayMode = eDisplayMode.Charter
        multiRowCharter.Visible = charter
        pnlSlipStateCharter.Visible = charter
        multiRowSpot.Visible = Not charter
        pnlSlipStateSpot.Visible = Not charter
    End Sub

#End Region

#Region " イベント "

    ''' <summary>伝票の種別 (スポット・常駐便) を切り替えます。</summary>
    Private Sub pnlOrderTypeDeliver_CheckedValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles pnlOrderTypeDeliver.CheckedValueChanged
        m_displayMode = CType(CInt(pnlOrderTypeDeliver.CheckedValue), eDisplayMode)
        SetDisplayMode()
        ' Switching the order type reloads only the delivery list. The driver list does not depend
        ' on the mode.
        SearchDeliveries()
    End Sub

    ''' <summary>表示する日・伝票状態が変わったら伝票の一覧を読み直します。</summary>
    Private Sub Condition_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkDateYesterday.CheckedChanged, chkDateToday.CheckedChanged,
            chkDateTomorrow.CheckedChanged, chkDateAfter.CheckedChanged, chkSpotNotYet.CheckedChanged, chkSpotReserve.CheckedChanged, chkSpotArrange.CheckedChanged,
            chkSpotReceipt.CheckedChanged, chkSpotDeliver.CheckedChanged, chkSpotFinish.CheckedChanged, chkSpotFixed.CheckedChanged,
            chkCharterNotYet.CheckedChanged, chkCharterBusiness.CheckedChanged, chkCharterFinish.CheckedChanged
        ' The hidden mode's status boxes also run this handler. The reload still uses only the
        ' boxes of the mode being shown.
        SearchDeliveries()
    End Sub

    ''' <summary>配送者の種別が変わったら配送者の一覧を読み直します。</summary>
    Private Sub RiderType_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkRiderCharter.CheckedChanged, chkRiderSpot.CheckedChanged
        SearchDrivers()
    End Sub

    ''' <summary>配送者のグループを選び直したら配送者の一覧を読み直します。</summary>
    Private Sub cboRiderGroup_SelectedValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboRiderGroup.SelectedValueChanged
        SearchDrivers()
    End Sub

    ''' <summary>配送種別をすべてチェックします。</summary>
    Private Sub menuItemCheckAll_Click(ByVal sender As Object, ByVal e As EventArgs) Handles menuItemCheckAll.Click
        SetAllPatternsChecked(True)
    End Sub

    ''' <summary>配送種別のチェックをすべて外します。</summary>
    Private Sub menuItemmenuItemUncheckAll_Click(ByVal sender As Object, ByVal e As EventArgs) Handles menuItemmenuItemUncheckAll.Click
        SetAllPatternsChecked(False)
    End Sub

    Private Sub SetAllPatternsChecked(ByVal isChecked As Boolean)
        ' _IsInit blocks the CollectionChanged handler during Clear and Add, so one search runs at
        ' the end instead of one per item.
        _IsInit = True
        Try
            cboPattern1.CheckedItems.Clear()
            If isChecked Then
                For Each pattern In cboPattern1.Items
                    cboPattern1.CheckedItems.Add(pattern)
                Next
            End If
        Finally
            _IsInit = False
        End Try
        ' This runs after the Finally block has reset _IsInit; before that, SearchDeliveries would
        ' return at once.
        SearchDeliveries()
    End Sub

    ''' <summary>常駐便の一覧の並べ替えを覚えます (読み直しても保ちます)。</summary>
    Private Sub multiRowCharter_Sorted(ByVal sender As Object, ByVal e As EventArgs) Handles multiRowCharter.Sorted
        _OperateGridCharter.RememberSort()
    End Sub

    ''' <summary>スポットの一覧の並べ替えを覚えます (読み直しても保ちます)。</summary>
    Private Sub multiRowSpot_Sorted(ByVal sender As Object, ByVal e As EventArgs) Handles multiRowSpot.Sorted
        _OperateGridSpot.RememberSort()
    End Sub

    ''' <summary>一定時間ごとに、前回から伝票が更新されていれば一覧を最新にします。伝票を開いている間はしません。</summary>
    Private Sub tmrLatest_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrLatest.Tick
        ' _IsInEdit is set by KeyF03 while an order form is open, so the lists do not reload under
        ' it.
        If _IsInEdit Then
            Return
        End If
        ' If reading the time fails, latest stays at Date.MinValue and nothing reloads.
        Dim latest = Date.MinValue
        Run(Sub(db) latest = LatestUpdate(db))
        If latest > _PreviousUpdate Then
            ' Search also refreshes _PreviousUpdate through SearchDeliveries, so the same change
            ' does not cause a reload on every tick.
            Search()
        End If
    End Sub

    ''' <summary>一覧のダブルクリックで伝票を開きます。</summary>
    Private Sub Delivery_CellDoubleClick(ByVal sender As Object, ByVal e As GrapeCity.Win.MultiRow.CellEventArgs) Handles multiRowCharter.CellDoubleClick, multiRowSpot.CellDoubleClick
        ' A negative row index means the double click was outside a data row, such as on a header,
        ' so nothing opens.
        If e.RowIndex >= 0 Then
            KeyF03()
        End If
    End Sub

    ''' <summary>
    ''' Each cbtnNN click runs the same KeyFNN routine as the matching function key.
    ''' </summary>
    Private Sub cbtn01_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cbtn01.Click
        KeyF01()
    End Sub

    Private Sub cbtn08_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cbtn08.Click
        KeyF08()
    End Sub

    Private Sub cbtn03_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cbtn03.Click
        KeyF03()
    End Sub

    Private Sub cbtn04_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cbtn04.Click
        KeyF04()
    End Sub

    Private Sub cbtn05_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cbtn05.Click
        KeyF05()
    End Sub

    Private Sub cbtn06_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cbtn06.Click
        KeyF06()
    End Sub

    Private Sub cbtn07_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cbtn07.Click
        KeyF07()
    End Sub

    Private Sub cbtn12_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cbtn12.Click
        KeyF12()
    End Sub

#End Region

#Region " ファンクションキー "

    ''' <summary>F1: 求貨求車情報の画面を開きます。開いていれば前に出します。配車画面を閉じると一緒に閉じます。</summary>
    Protected Overrides Sub KeyF01()
        ' Only one traffic window is kept. A second F1 brings the open one to the front.
        If _TrafficInfoWindow IsNot Nothing Then
            _TrafficInfoWindow.Activate()
            Return
        End If
        _TrafficInfoWindow = New TrafficInfoWindow With {.OperatorInfo = OperatorInfo}
        ' Clearing the field when the window closes lets the next F1 create a new window and stops
        ' OnFormClosed from closing it twice.
        AddHandler _TrafficInfoWindow.Closed, Sub() _TrafficInfoWindow = Nothing
        _TrafficInfoWindow.ShowWindow(Nothing)
    End Sub

    ''' <summary>F8: 配送者の勤怠情報の画面を開きます (メニューの勤怠情報と同じ画面)。</summary>
    Protected Overrides Sub KeyF08()
        ' A new attendance window is made on every F8, and none is reused.
        Dim window As New DriverAttendWindow With {.OperatorInfo = OperatorInfo}
        window.ShowWindow(Nothing)
    End Sub

    ''' <summary>F3: 選んだ伝票を開きます (常駐便は常駐便修正、スポットは伝票修正)。閉じたら一覧を読み直します。</summary>
    Protected Overrides Sub KeyF03()
        Dim grid As OperateGridDelivery = If(m_displayMode = eDisplayMode.Charter, CType(_OperateGridCharter, OperateGridDelivery), _OperateGridSpot)
        Dim id = grid.SelectedValue("denpyou_id")
        ' With no slip selected, or a DBNull id, a warning is shown and no form opens.
        If id Is Nothing OrElse IsDBNull(id) Then
            MessageBox.Show(Me, String.Format(MessageText.WarnUnableDoNothingData, "伝票詳細を表示"), Caption.WarnSelect)
            Return
        End If
        ' The flag is reset in the Finally block, so a failing form cannot leave the timer blocked
        ' for good.
        _IsInEdit = True
        Try
            If m_displayMode = eDisplayMode.Charter Then
                Using form As New CharterOrderForm With {.Current = New OrderRow With {.伝票ID = CInt(id)}, .OperatorInfo = OperatorInfo}
                    form.ShowDialog(Me)
                End Using
            Else
                ' Spot forms are listed in _Forms only while they are open. The Finally block
                ' removes and disposes each one even if ShowDialog throws.
                Dim form As New OrderEditForm(CInt(id), OperatorInfo)
                _Forms.Add(form)
                Try
                    form.ShowDialog(Me)
                Finally
                    _Forms.Remove(form)
                    form.Dispose()
                End Try
            End If
        Finally
            _IsInEdit = False
        End Try
        ' The lists are reloaded after every close, whether or not the order was changed.
        Search()
    End Sub

    ''' <summary>F4: 選んだ配送者を選んだ伝票に割り当て、未配車の伝票は手配済にします。</summary>
    Protected Overrides Sub KeyF04()
        Dim grid As OperateGridDelivery = If(m_displayMode = eDisplayMode.Charter, CType(_OperateGridCharter, OperateGridDelivery), _OperateGridSpot)
        Dim orderId = grid.SelectedValue("denpyou_id")
        Dim riderId = _OperateGridDriver.SelectedValue("rider_id")
        ' Both a slip and a driver must be selected before anything is written.
        If orderId Is Nothing OrElse riderId Is Nothing Then
            MessageBox.Show(Me, "配車する伝票と配送者を一覧から選んでください。", Caption.WarnSelect)
            Return
        End If
        Dim status = CInt(grid.SelectedValue("denpyou_status"))
        ' Statuses 50 and above are the ones under the Finish and Fixed boxes, so finished and
        ' fixed slips cannot be given a driver.
        If status >= 50 Then
            MessageBox.Show(Me, "完了・確定した伝票には配車できません。", Caption.WarnNomal)
            Return
        End If
        ' The default button is the second one (No), so pressing Enter does not dispatch.
        If MessageBox.Show(Me, String.Format("伝票 {0} に配送者 {1} を配車します。よろしいですか?", grid.SelectedValue("denpyou_code"), _OperateGridDriver.SelectedValue("lblRiderName")),
                           "配車確認", MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then
            Return
        End If
        Run(Sub(db)
                ' The delete, insert and update below run in one transaction, so a failure leaves
                ' the old driver and status as they were.
                db.BeginTransaction()
                Try
                    ' Only the driver in rider order 1 is replaced. Rows with other order numbers
                    ' stay.
                    db.ExecuteNonQuery(Command("delete from d_denpyou_rider where denpyou_id = @denpyou_id and rider_order_no = 1", orderId, riderId))
                    db.ExecuteNonQuery(Command("insert into d_denpyou_rider (denpyou_id, rider_id, rider_order_no) values (@denpyou_id, @rider_id, 1)", orderId, riderId))
                    ' Only status 10 moves to 20; a slip at 15 stays at 15. Setting update_date
                    ' also raises the value that LatestUpdate reads.
                    db.ExecuteNonQuery(Command("update d_denpyou set denpyou_status = case when denpyou_status = 10 then 20 else denpyou_status end, " &
                                               "update_date = now(), update_operator_id = @operator_id where id = @denpyou_id", orderId, riderId))
                    db.Commit()
                Catch
                    ' After the rollback the exception is thrown again, so Run can report a
                    ' MySqlException to the user.
                    db.Rollback()
                    Throw
                End Try
            End Sub)
        ' This also runs after Run has shown a database error, so the lists show the stored state.
        Search()
    End Sub

    ''' <summary>F5: 一覧を最新にします。</summary>
    Protected Overrides Sub KeyF05()
        Search()
    End Sub

    ''' <summary>F6: 表示の設定 (フォント、大きさ、列幅) を初期状態に戻します。</summary>
    Protected Overrides Sub KeyF06()
        If MessageBox.Show(Me, "表示の設定を初期状態に戻します。よろしいですか?", "設定初期化", MessageBoxButtons.YesNo, MessageBoxIcon.None, MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then
            Return
        End If
        ' The defaults are applied and written to the file at once, so they are also used the next
        ' time the form opens.
        ApplySetting(New DeliveryFormSetting())
        SaveSetting()
    End Sub

    ''' <summary>F7: 一覧のフォントを選びます。</summary>
    Protected Overrides Sub KeyF07()
        ' The new font takes effect at once but is only written to the file when the form closes.
        Using dialog As New FontDialog With {.Font = _Font}
            If dialog.ShowDialog(Me) = DialogResult.OK Then
                _Font = dialog.Font
                For Each grid In {multiRowCharter, multiRowSpot, multiRowDriver}
                    grid.Font = _Font
                Next
            End If
        End Using
    End Sub

    ''' <summary>F12: 画面を閉じます。</summary>
    Protected Overrides Sub KeyF12()
        Close()
    End Sub

    ''' <summary>伝票 ID・配送者 ID・操作者 ID を引数にしたコマンド</summary>
    Private Function Command(ByVal sql As String, ByVal orderId As Object, ByVal riderId As Object) As MySqlCommand
        ' All three parameters are added whatever the SQL text uses, so this one builder serves
        ' the delete, insert and update in KeyF04.
        Dim result As New MySqlCommand(sql)
        result.Parameters.AddWithValue("@denpyou_id", orderId)
        result.Parameters.AddWithValue("@rider_id", riderId)
        ' The operator id comes from the form's OperatorInfo, not from the grids.
        result.Parameters.AddWithValue("@operator_id", OperatorInfo.OperatorId)
        Return result
    End Function

#End Region

End Class

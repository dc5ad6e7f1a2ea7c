' Backs a WPF screen for editing the allowance rows billed to drivers. Rows are added from a
' chosen allowance and driver, checked and removed in the grid, bulk-generated, printed, and
' finally written through BillAllowances.Update. BillAllowances holds the edited rows and
' _originBillAllowances holds a DeepCopy baseline taken at each load; UpdateCommand is enabled
' only while the two differ in Id, name or price. Setting OperatorInfo loads groups and drivers,
' and the group selection filters the driver list. When built from a DriverBillSubmitViewModel,
' the rows come from that bill, the driver is fixed and locked, and the parent bill is
' recalculated after an update.
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Threading
Imports Infragistics.Windows.DataPresenter
Imports Infragistics.Windows.Reporting
Imports Livet
Imports Livet.Commands
Imports Livet.Messaging
Imports Belmeren.dss.Business
Imports Belmeren.dss.Forms2
Imports Belmeren.Mivetia.Common
Imports Belmeren.Mivetia.Reports
Imports Belmeren.Mivetia.Windows
Imports Belmeren.Tools.Presentation
Imports Belmeren.Tools.Win32
Imports Belmeren.Tools.Utilities

Public NotInheritable Class DriverAllowanceViewModel
    Inherits BaseViewModel
    Public Sub New()
        ' When SystemInfo has no instance, only an empty BillAllowances is created and nothing is
        ' loaded, leaving Allowances, the selections and _originBillAllowances as Nothing.
        If Not SystemInfo.HasInstance Then
            BillAllowances = New ObservableCollection(Of BillAllowance)
            Exit Sub
        End If

        ' Loads every allowance definition and preselects the first, which through the
        ' SelectedAllowance setter also seeds Price and SubjectPercent.
        Allowances = dss.Business.Allowances.Create
        If Allowances IsNot Nothing AndAlso Allowances.Any Then SelectedAllowance = Allowances.First

        BillAllowances = Mivetia.Drivers.BillAllowances.Create
        ' The DeepCopy result is the baseline CanUpdate compares against; taking it right after
        ' loading means a freshly opened screen starts with Update disabled.
        _originBillAllowances = DeepCopy(BillAllowances)
        If BillAllowances IsNot Nothing AndAlso BillAllowances.Any Then SelectedBill = BillAllowances.First
    End Sub
    Public Sub New(parent As DriverBillSubmitViewModel)
        ' Runs the default constructor first, so the full allowance lists are loaded before they
        ' are replaced below with the parent's bill rows.
        Me.New()

        Me.Parent = parent
        ' Assigning OperatorInfo runs its setter, which loads Groups, OriginDrivers and Drivers;
        ' the lookups below depend on that.
        Me.OperatorInfo = parent.OperatorInfo

        With parent.Driver
            Drivers.Where(Function(d) d.DriverId = .DriverId)
            ' First throws when no group name or driver id matches, so the parent's driver must be
            ' among those loaded for this operator. Both selections are made while IsDriverLocked
            ' is still False, because their setters ignore writes once it is True.
            SelectedGroup = Groups.First(Function(g) g.Name = .DeliverGroup)
            SelectedDriver = Drivers.First(Function(d) d.DriverId = .DriverId)
        End With

        ' Union joins the sales and advance allowances while dropping repeats under
        ' BillAllowance's default equality; the result gets its own DeepCopy baseline on the next
        ' line.
        BillAllowances = New ObservableCollection(Of BillAllowance)(parent.Bill.SalesAllowances.Union(parent.Bill.AdvanceAllowances))
        _originBillAllowances = DeepCopy(BillAllowances)
        If BillAllowances IsNot Nothing AndAlso BillAllowances.Any Then SelectedBill = BillAllowances.First

        ' Locking last freezes the group and driver chosen above; from here Generate and Update
        ' work on this one driver.
        IsDriverLocked = True
    End Sub

    Protected Overrides Sub Dispose(disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub
    ''' <summary>
    ''' Baseline snapshot of BillAllowances, retaken after each load or update; CanUpdate compares
    ''' it to the live rows, and BillAllowances.Update receives both lists.
    ''' </summary>
    Private _originBillAllowances As ObservableCollection(Of BillAllowance)

#Region "プロパティ"
    ''' <summary>全手当情報を取得または設定します。</summary>
    Public Property Allowances As ObservableCollection(Of Allowance)
        <DebuggerNonUserCode>
        Get
            Return _Allowances
        End Get
        Set(value As ObservableCollection(Of Allowance))
            If Not Equals(_Allowances, value) Then
                _Allowances = value
                RaisePropertyChanged(NameOf(Allowances))
            End If
        End Set
    End Property
    Private _Allowances As ObservableCollection(Of Allowance)

    ''' <summary>請求手当情報を取得または設定します。</summary>
    Public Property BillAllowances As ObservableCollection(Of BillAllowance)
        <DebuggerNonUserCode>
        Get
            Return _BillAllowances
        End Get
        Set(value As ObservableCollection(Of BillAllowance))
            If Not Equals(_BillAllowances, value) Then
                _BillAllowances = value
                RaisePropertyChanged(NameOf(BillAllowances))

                ' Replacing the collection changes what every command's Can method sees, so all
                ' commands are re-queried.
                RaiseCanExecuteChanged()
            End If
        End Set
    End Property
    Private _BillAllowances As ObservableCollection(Of BillAllowance)

    ''' <summary>全ドライバー情報を取得または設定します。</summary>
    Public Property Drivers As IEnumerable(Of Driver)
        <DebuggerNonUserCode>
        Get
            Return _Drivers
        End Get
        Set(value As IEnumerable(Of Driver))
            If Not Equals(_Drivers, value) Then
                _Drivers = value
                RaisePropertyChanged(NameOf(Drivers))
            End If
        End Set
    End Property
    Private _Drivers As IEnumerable(Of Driver)

    ''' <summary>登録作業員グループを取得または設定します。</summary>
    Public Property Groups As ObservableCollection(Of DriverGroup)
        Get
            Return _Groups
        End Get
        Set(value As ObservableCollection(Of DriverGroup))
            If Not Equals(_Groups, value) Then
                _Groups = value
                RaisePropertyChanged(NameOf(Groups))
            End If
        End Set
    End Property
    Private _Groups As ObservableCollection(Of DriverGroup)

    ''' <summary>ドライバーコードを変更不可にするかどうかの状態を表す値を取得します。</summary>
    Public Property IsDriverLocked As Boolean
        Get
            Return _IsDriverLocked
        End Get
        Private Set(value As Boolean)
            If _IsDriverLocked <> value Then
                _IsDriverLocked = value
                RaisePropertyChanged(NameOf(IsDriverLocked))
            End If
        End Set
    End Property
    Private _IsDriverLocked As Boolean

    ''' <summary>操作者情報を取得または設定します。</summary>
    Public Overrides Property OperatorInfo As OperatorInfo
        Get
            Return _OperatorInfo
        End Get
        Set(value As OperatorInfo)
            If Not Equals(_OperatorInfo, value) Then
                _OperatorInfo = value
                RaisePropertyChanged(NameOf(OperatorInfo))

                ' A Nothing operator leaves the previous groups and drivers in place.
                If _OperatorInfo IsNot Nothing Then
                    SetTitle()

                    Groups = DriverGroups.Create(_OperatorInfo)
                    ' A blank DriverGroup is put at the head and selected; the SelectedGroup
                    ' setter shows all of OriginDrivers when the group is Nothing or its Enpty
                    ' flag is set.
                    Groups.Insert(0, New DriverGroup)
                    SelectedGroup = Groups.First
                    ' Drivers are loaded with DriverAciveType.All and the two flags shown. Drivers
                    ' is then reset to the full list, replacing any filtered sequence the group
                    ' selection above produced.
                    OriginDrivers = dss.Business.Drivers.Create(_OperatorInfo, DriverAciveType.All, True, False)
                    Drivers = OriginDrivers
                End If
            End If
        End Set
    End Property

    ''' <summary>変更不能な全ドライバー情報を取得または設定します。</summary>
    Public Property OriginDrivers As IEnumerable(Of Driver)
        Get
            Return _OriginDrivers
        End Get
        Set(value As IEnumerable(Of Driver))
            If Not Equals(_OriginDrivers, value) Then
                _OriginDrivers = value
                RaisePropertyChanged(NameOf(OriginDrivers))
            End If
        End Set
    End Property
    Private _OriginDrivers As IEnumerable(Of Driver)

    ''' <summary>元の売上伝票ビューモデルを取得します。</summary>
    Public Property Parent As DriverBillSubmitViewModel
        Get
            Return _Parent
        End Get
        Private Set(value As DriverBillSubmitViewModel)
            If Not Equals(_Parent, value) Then
                _Parent = value
            End If
        End Set
    End Property
    Private _Parent As DriverBillSubmitViewModel

    ''' <summary>単価を取得または設定します。</summary>
    Public Property Price As Decimal
        Get
            Return _Price
        End Get
        Set(value As Decimal)
            If _Price <> value Then
                _Price = value
                RaisePropertyChanged(NameOf(Price))

                ' CanAdd refuses a row when Price and SubjectPercent are both 0, so a change to
                ' either value re-queries AddCommand.
                AddCommand.RaiseCanExecuteChanged()
            End If
        End Set
    End Property
    Private _Price As Decimal

    ''' <summary>選択した手当を取得または設定します。</summary>
    Public Property SelectedAllowance As Allowance
        Get
            Return _SelectedAllowance
        End Get
        Set(value As Allowance)
            If Not Equals(_SelectedAllowance, value) Then
                _SelectedAllowance = value
                RaisePropertyChanged(NameOf(SelectedAllowance))

                ' Choosing an allowance copies its DefaultPrice and SubjectPercent into the
                ' editable fields, which can still be changed before adding. A Nothing selection
                ' keeps the previous values.
                If _SelectedAllowance IsNot Nothing Then
                    Price = _SelectedAllowance.DefaultPrice
                    SubjectPercent = _SelectedAllowance.SubjectPercent
                End If
                AddCommand.RaiseCanExecuteChanged()
            End If
        End Set
    End Property
    Private _SelectedAllowance As Allowance

    ''' <summary>選択中の算出元区分情報を取得または設定します。</summary>
    Public Property SelectedCalculateType As CalculateSubjectType
        Get
            Return _SelectedCalculateType
        End Get
        Set(value As CalculateSubjectType)
            If Not Equals(_SelectedCalculateType, value) Then
                _SelectedCalculateType = value
                RaisePropertyChanged(NameOf(SelectedCalculateType))
            End If
        End Set
    End Property
    Private _SelectedCalculateType As CalculateSubjectType

    ''' <summary>選択中の手当情報を取得または設定します。</summary>
    Public Property SelectedBill As BillAllowance
        Get
            Return _SelectedBill
        End Get
        Set(value As BillAllowance)
            If Not Equals(_SelectedBill, value) Then
                _SelectedBill = value
                RaisePropertyChanged(NameOf(SelectedBill))

                If _SelectedBill IsNot Nothing Then
                    ' The check reads the changed bill and runs on every property
                    ' change while the price stays 0. That includes ticking the row, and each
                    ' change shows the message again.
                    RemoveHandler _SelectedBill.PropertyChanged, AddressOf SelectedBill_PropertyChanged
                    ' Removing before adding keeps a single subscription when the same bill is
                    ' selected again.
                    AddHandler _SelectedBill.PropertyChanged, AddressOf SelectedBill_PropertyChanged
                End If
            End If
        End Set
    End Property
    Private _SelectedBill As BillAllowance
    ''' <summary>
    ''' A Price of 0 stores a message under the SelectedBill key of _errors and shows it in a
    ''' warning box; any other price sets that entry to Nothing. UpdateCommand is re-queried in both
    ''' cases.
    ''' </summary>
    Private Sub SelectedBill_PropertyChanged(sender As Object, e As PropertyChangedEventArgs)
        If DirectCast(sender, BillAllowance).Price = 0 Then
            _errors(NameOf(SelectedBill)) = "金額は 0 にできません。"
            MessageBox.Show(_errors(NameOf(SelectedBill)), "下払請求手当", MessageBoxButton.OK, MessageBoxImage.Exclamation)
        Else
            _errors(NameOf(SelectedBill)) = Nothing
        End If
        UpdateCommand.RaiseCanExecuteChanged()
    End Sub

    ''' <summary>選択中のドライバーを取得または設定します。</summary>
    Public Property SelectedDriver As Driver
        <DebuggerNonUserCode>
        Get
            Return _SelectedDriver
        End Get
        Set(value As Driver)
            ' Writes are dropped while IsDriverLocked is True, which keeps the driver fixed once
            ' the screen was opened for one bill.
            If Not IsDriverLocked AndAlso Not Equals(_SelectedDriver, value) Then
                _SelectedDriver = value
                RaisePropertyChanged(NameOf(SelectedDriver))

                RaiseCanExecuteChanged()
            End If
        End Set
    End Property
    Private _SelectedDriver As Driver

    ''' <summary>選択中のグループを取得または設定します。</summary>
    Public Property SelectedGroup As DriverGroup
        <DebuggerNonUserCode>
        Get
            Return _SelectedGroup
        End Get
        Set(value As DriverGroup)
            If Not IsDriverLocked AndAlso Not Equals(_SelectedGroup, value) Then
                _SelectedGroup = value
                RaisePropertyChanged(NameOf(SelectedGroup))

                ' Nothing or an Enpty group shows every driver.
                If SelectedGroup Is Nothing OrElse SelectedGroup.Enpty Then
                    Drivers = OriginDrivers
                    Exit Property
                End If

                ' Drivers becomes a deferred query over OriginDrivers matching DeliverGroup to the
                ' group's Name; it is re-run each time the list is enumerated.
                Drivers = OriginDrivers.Where(Function(d) d.DeliverGroup = SelectedGroup.Name)
            End If
        End Set
    End Property
    Private _SelectedGroup As DriverGroup

    ''' <summary>課税対象比率を取得または設定します。</summary>
    Public Property SubjectPercent As Decimal
        <DebuggerNonUserCode>
        Get
            Return _SubjectPercent
        End Get
        Set(value As Decimal)
            If Not Equals(_SubjectPercent, value) Then
                _SubjectPercent = value
                RaisePropertyChanged(NameOf(SubjectPercent))

                AddCommand.RaiseCanExecuteChanged()
            End If
        End Set
    End Property
    Private _SubjectPercent As Decimal
#End Region

#Region "コマンド"
    ''' <summary>リストに行を追加する処理を実行するコマンドを取得します。</summary>
    Public ReadOnly Property AddCommand As ViewModelCommand
        Get
            ' Created on first access and cached; CanAdd serves as the CanExecute predicate.
            If _AddCommand Is Nothing Then _AddCommand = New ViewModelCommand(AddressOf Add, AddressOf CanAdd)
            Return _AddCommand
        End Get
    End Property
    Private _AddCommand As ViewModelCommand
    ''' <summary>
    ''' Requires a driver with a non-zero DriverId and an allowance, and refuses only when both
    ''' Price and SubjectPercent are 0. For example, Price 0 with SubjectPercent 50 is accepted,
    ''' while Price 0 with SubjectPercent 0 is not.
    ''' </summary>
    Private Function CanAdd() As Boolean
        If SelectedDriver Is Nothing OrElse SelectedDriver?.DriverId = 0 Then Return False
        If SelectedAllowance Is Nothing Then Return False
        If Price = 0 AndAlso SubjectPercent = 0 Then Return False

        Return True
    End Function
    Private Sub Add()
        ' When the driver already has a row with this allowance name, SHMessageBoxCheck shows a
        ' Yes/No box (type 4 is MB_YESNO), and a return of 7 (IDNO) cancels. If the user earlier
        ' ticked the box to suppress it, the call returns the default 0 and the row is added.
        If ExistsBill() AndAlso NativeMethods.SHMessageBoxCheck(WindowHelper.GetCurrentWindowHandle, $"その請求手当はすでに登録されています。{vbCrLf}重ねて登録してもよろしいですか?" &
            $"{vbCrLf}なお、手当追加後の名称変更は可能です。", "下払請求手当", 4, 0, "Belmeren.dss.Business.DriverAllowanceViewModel.Add1") = 7 Then Exit Sub

        ' Type 0 is MB_OK, so this note cannot stop the add. Each message uses its own registry
        ' value name, so its suppression is remembered separately.
        NativeMethods.SHMessageBoxCheck(WindowHelper.GetCurrentWindowHandle, $"レコードを追加します。{vbCrLf}この機能でレコードを追加しても、「更新」を実行しない限り請求には反映されません。", "下払請求手当", 0, 0, "Belmeren.dss.Business.DriverAllowanceViewModel.Add2")

        ' Name, type, calculation type and tax flag come from the selected allowance; code, id and
        ' group come from the selected driver; Price and SubjectPercent are the edited values. Id
        ' is not set, and the extra row lengthens the sequence CanUpdate compares, which enables
        ' Update.
        Dim bill = New BillAllowance With {
            .AllowanceName = SelectedAllowance.Name,
            .AllowanceType = SelectedAllowance.AllowanceType,
            .CalculateSubjectType = SelectedAllowance.CalculateSubjectType,
            .DriverCode = SelectedDriver.DriverCode,
            .DriverId = SelectedDriver.DriverId,
            .GroupName = SelectedDriver.DeliverGroup,
            .IsTax = SelectedAllowance.IsTax,
            .Price = Price,
            .SubjectPercent = SubjectPercent
        }
        BillAllowances.Add(bill)

        RaiseCanExecuteChanged()
    End Sub

    ''' <summary>すべての項目にチェックする処理を実行するコマンドを取得します。</summary>
    Public ReadOnly Property AllCheckCommand As ViewModelCommand
        Get
            If _AllCheckCommand Is Nothing Then _AllCheckCommand = New ViewModelCommand(AddressOf AllCheck, AddressOf CanAllCheck)
            Return _AllCheckCommand
        End Get
    End Property
    Private _AllCheckCommand As ViewModelCommand
    ''' <summary>
    ''' True only when the grid has records and at least one filtered-in row is unchecked; False
    ''' while IsWorking is set.
    ''' </summary>
    Private Function CanAllCheck() As Boolean
        If IsWorking OrElse DataPresenter Is Nothing OrElse Not DataPresenter.Records.Any Then Return False

        Return DataPresenterHelper.GetFilteredInItems(Of BillAllowance)(DataPresenter).Any(Function(bill) Not bill.IsChecked)
    End Function
    Private Sub AllCheck()
        Try
            Mouse.OverrideCursor = Cursors.Wait
            ' IsWorking makes the grid commands' Can methods return False while the loop runs.
            IsWorking = True

            Dim items As IEnumerable(Of BillAllowance) = DataPresenterHelper.GetFilteredInItems(Of BillAllowance)(DataPresenter)
            For Each item In items
                item.IsChecked = True
            Next

            ' Invoking an empty action at Background priority from the UI thread waits until the
            ' dispatcher has processed queued higher-priority work, such as binding and render
            ' updates raised by the IsChecked changes, before the cursor is restored.
            DispatcherHelper.UIDispatcher?.Invoke(Sub() Exit Sub, DispatcherPriority.Background)
        Finally
            IsWorking = False
            Mouse.OverrideCursor = Nothing

            ' Placed in Finally so that IsWorking, the cursor and the command states are restored
            ' even if setting IsChecked throws.
            RaiseCanExecuteChanged()
        End Try
    End Sub

    ''' <summary>すべての項目にチェックを外す処理を実行するコマンドを取得します。</summary>
    Public ReadOnly Property AllUncheckCommand As ViewModelCommand
        Get
            If _AllUncheckCommand Is Nothing Then _AllUncheckCommand = New ViewModelCommand(AddressOf AllUncheck, AddressOf CanAllUncheck)
            Return _AllUncheckCommand
        End Get
    End Property
    Private _AllUncheckCommand As ViewModelCommand
    ''' <summary>
    ''' Mirror of CanAllCheck: enabled when any filtered-in row is checked.
    ''' </summary>
    Private Function CanAllUncheck() As Boolean
        If IsWorking OrElse DataPresenter Is Nothing OrElse Not DataPresenter.Records.Any Then Return False

        Return DataPresenterHelper.GetFilteredInItems(Of BillAllowance)(DataPresenter).Any(Function(bill) bill.IsChecked)
    End Function
    ''' <summary>
    ''' Same sequence as AllCheck, clearing IsChecked instead.
    ''' </summary>
    Private Sub AllUncheck()

        Try
            Mouse.OverrideCursor = Cursors.Wait
            IsWorking = True

            Dim items As IEnumerable(Of BillAllowance) = DataPresenterHelper.GetFilteredInItems(Of BillAllowance)(DataPresenter)
            For Each item In items
                item.IsChecked = False
            Next

            DispatcherHelper.UIDispatcher?.Invoke(Sub() Exit Sub, DispatcherPriority.Background)
        Finally
            IsWorking = False
            Mouse.OverrideCursor = Nothing

            RaiseCanExecuteChanged()
        End Try
    End Sub

    ''' <summary>編集手当画面へ遷移する処理を実行するコマンドを取得します。</summary>
    Public ReadOnly Property AllowanceCommand As ViewModelCommand
        Get
            If _AllowanceCommand Is Nothing Then _AllowanceCommand = New ViewModelCommand(AddressOf Allowance)
            Return _AllowanceCommand
        End Get
    End Property
    Private _AllowanceCommand As ViewModelCommand
    Private Sub Allowance()
        Dim vm As New AllowanceListViewModel With {.OperatorInfo = Me.OperatorInfo}
        ' Livet sends the TransitionMessage to the view under the key AllowanceCommand, handing it
        ' a new AllowanceListViewModel that shares this operator. After Raise returns, the
        ' allowance definitions are reloaded into a new collection.
        Messenger.Raise(New TransitionMessage(vm, "AllowanceCommand"))

        Allowances = dss.Business.Allowances.Create
    End Sub

    ''' <summary>選択されているレコードを削除する処理を実行するコマンドを取得します。</summary>
    Public ReadOnly Property DeleteCommand As ViewModelCommand
        Get
            If _DeleteCommand Is Nothing Then _DeleteCommand = New ViewModelCommand(AddressOf Delete, AddressOf CanDelete)
            Return _DeleteCommand
        End Get
    End Property
    Private _DeleteCommand As ViewModelCommand
    ''' <summary>
    ''' Same condition as CanAllUncheck: there is something to delete only when a filtered-in row is
    ''' checked.
    ''' </summary>
    Private Function CanDelete() As Boolean
        If IsWorking OrElse DataPresenter Is Nothing OrElse Not DataPresenter.Records.Any Then Return False

        Return DataPresenterHelper.GetFilteredInItems(Of BillAllowance)(DataPresenter).Any(Function(bill) bill.IsChecked)
    End Function
    Private Sub Delete()
        ' The note is MB_OK and cannot cancel. Removal changes only the in-memory collection;
        ' saving happens in Update, which compares the rows against _originBillAllowances.
        NativeMethods.SHMessageBoxCheck(WindowHelper.GetCurrentWindowHandle, $"チェックされているレコードを削除します。{vbCrLf}この機能でレコードを削除しても、" &
            "「更新」を実行しない限り請求には反映されません。", "下払請求手当", 0, 0, "Belmeren.dss.Business.DriverAllowanceViewModel.Delete")

        ' items is a deferred query, so Count and each items(i) re-run it. Counting down from the
        ' last checked row means that, if a removal shortens the re-run result, the positions
        ' still to be read lie below the removed one.
        Dim items = DataPresenterHelper.GetFilteredInItems(Of BillAllowance)(DataPresenter).Where(Function(bill) bill.IsChecked)
        If items.Any Then
            For i = items.Count - 1 To 0 Step -1
                BillAllowances.Remove(items(i))
            Next

            RaiseCanExecuteChanged()
        End If
    End Sub

    ''' <summary>手当を一括作成する処理を実行するコマンドを取得します。</summary>
    Public ReadOnly Property GenerateCommand As ViewModelCommand
        Get
            If _GenerateCommand Is Nothing Then _GenerateCommand = New ViewModelCommand(AddressOf Generate)
            Return _GenerateCommand
        End Get
    End Property
    Private _GenerateCommand As ViewModelCommand
    Private Sub Generate()
        ' A locked screen generates for its single driver and saves at once; otherwise allowances
        ' are generated for all drivers.
        If IsDriverLocked Then
            GenelateDriver()
        Else
            GenelateAll()
        End If
    End Sub
    Private Sub GenelateAll()
        If MessageBox.Show("ドライバーマスタから手当を一括作成します。よろしいですか?", "ドライバー手当管理", MessageBoxButton.YesNo) = MessageBoxResult.Yes Then
            Mouse.OverrideCursor = Cursors.Wait
            Try
                Dim bills = Mivetia.Drivers.BillAllowances.Generate
                For Each bill In bills
                    BillAllowances.Add(bill)
                    ' Each generated row is appended both to the live list and, through DeepCopy,
                    ' to the baseline, so the additions alone do not make CanUpdate report a
                    ' change.
                    _originBillAllowances.Add(DeepCopy(bill))
                Next
                ' The completion note appears only when something was generated.
                If bills.Any Then NativeMethods.SHMessageBoxCheck(WindowHelper.GetCurrentWindowHandle, "ドライバー手当を一括作成しました。", "ドライバー手当管理", 0, 0, "Belmeren.dss.Business.DriverAllowanceViewModel.GenelateAll")

            Finally
                Mouse.OverrideCursor = Nothing
            End Try
        End If
    End Sub
    Private Sub GenelateDriver()
        If MessageBox.Show("ドライバーマスタから手当を作成します。よろしいですか?", "ドライバー手当管理", MessageBoxButton.YesNo) = MessageBoxResult.Yes Then
            Mouse.OverrideCursor = Cursors.Wait
            Try
                Dim driverId = SelectedDriver.DriverId
                Dim bills = Mivetia.Drivers.BillAllowances.Generate(driverId)
                For Each bill In bills
                    BillAllowances.Add(bill)
                    _originBillAllowances.Add(DeepCopy(bill))
                Next

                ' Unlike GenelateAll, the lists with the new rows are passed straight to
                ' BillAllowances.Update with this driver's id instead of waiting for the Update
                ' command.
                Mivetia.Drivers.BillAllowances.Update(BillAllowances, _originBillAllowances, driverId)
                If bills.Any Then NativeMethods.SHMessageBoxCheck(WindowHelper.GetCurrentWindowHandle, "ドライバー手当を作成しました。", "ドライバー手当管理", 0, 0, "Belmeren.dss.Business.DriverAllowanceViewModel.GenelateDriver")

            Finally
                Mouse.OverrideCursor = Nothing
            End Try
        End If
    End Sub

    ''' <summary>一覧を印刷する処理を実行するコマンドを取得します。</summary>
    Public ReadOnly Property PrintCommand As ViewModelCommand
        Get
            If _PrintCommand Is Nothing Then _PrintCommand = New ViewModelCommand(AddressOf Print, AddressOf CanGridCommandExecute)
            Return _PrintCommand
        End Get
    End Property
    Private _PrintCommand As ViewModelCommand
    Private Async Sub Print()
        Mouse.OverrideCursor = Cursors.Wait
        IsWorking = True

        ' Task.Run immediately marshals everything back to the UI thread at Send priority, so the
        ' report is built and the modal preview shown on the UI thread while Print awaits. The
        ' code after Await runs once the preview window is closed.
        Await Task.Run(Sub()
                           Application.Current.Dispatcher.Invoke(Sub()
                                                                     Dim printReport = New Report
                                                                     printReport.ReportSettings.HorizontalPaginationMode = HorizontalPaginationMode.Mosaic
                                                                     ' Thickness arguments are in the order left, top,
                                                                     ' right, bottom.
                                                                     printReport.ReportSettings.Margin = New Thickness(10, 30, 24, 30)
                                                                     printReport.ReportSettings.PageOrientation = PageOrientation.Portrait
                                                                     printReport.ReportSettings.UserPageRangeEnabled = True

                                                                     ' The DataPresenter itself is the report's only
                                                                     ' section.
                                                                     Dim section = New EmbeddedVisualReportSection(Me.DataPresenter)
                                                                     printReport.Sections.Add(section)

                                                                     Dim win = New PreviewWindow(Me.Title)
                                                                     ' The FooterTemplate application resource has to be
                                                                     ' a DataTemplate, or the DirectCast throws.
                                                                     printReport.PageFooterTemplate = DirectCast(Application.Current.Resources("FooterTemplate"), DataTemplate)
                                                                     win.Preview.GeneratePreview(printReport, False, True)
                                                                     win.ShowDialog()
                                                                 End Sub,
                                                                 DispatcherPriority.Send)
                       End Sub)

        ' IsWorking stays True for the whole preview, keeping the grid commands disabled.
        IsWorking = False
        Mouse.OverrideCursor = Nothing
    End Sub

    ''' <summary>更新する処理を実行するコマンドを取得します。</summary>
    Public ReadOnly Property UpdateCommand As ViewModelCommand
        Get
            If _UpdateCommand Is Nothing Then _UpdateCommand = New ViewModelCommand(AddressOf Update, AddressOf CanUpdate)
            Return _UpdateCommand
        End Get
    End Property
    Private _UpdateCommand As ViewModelCommand
    Private Function CanUpdate() As Boolean
        ' グリッドの入力状態をチェックする
        If DataPresenter Is Nothing OrElse DataPresenter.Records Is Nothing Then Return False

        ' チェックする値を取得
        If _originBillAllowances Is Nothing Then Return False
        ' Both sides are projected to (Id, AllowanceName, Price) tuples and compared in order. An
        ' added, removed, renamed, repriced or reordered row enables Update, but a change touching
        ' only fields such as SubjectPercent or IsChecked does not. For example, baseline [(1, A,
        ' 500)] against [(1, A, 600)] differs at Price and returns True.
        Dim originValue = (From o In _originBillAllowances Select (o.Id, o.AllowanceName, o.Price))
        Dim value = (From o In BillAllowances Select (o.Id, o.AllowanceName, o.Price))

        ' 値が同一であれば更新ボタンを有効にしない
        Return Not originValue.SequenceEqual(value)
    End Function
    Private Sub Update()
        If MessageBox.Show("ドライバー手当を更新しますが、よろしいですか?", "ドライバー手当管理", MessageBoxButton.YesNo) = MessageBoxResult.Yes Then
            Mouse.OverrideCursor = Cursors.Wait
            Try
                Dim driverId As Integer? = Nothing
                ' driverId stays Nothing unless the screen is locked to one driver.
                If IsDriverLocked Then driverId = SelectedDriver.DriverId
                Mivetia.Drivers.BillAllowances.Update(BillAllowances, _originBillAllowances, driverId)

                If IsDriverLocked Then
                    ' After saving, the rows are reloaded: only this driver's when locked, in
                    ' which case the parent bill also gets a copy as its OriginAllowances and is
                    ' recalculated.
                    BillAllowances = Mivetia.Drivers.BillAllowances.Create(SelectedDriver.DriverId)
                    Parent.Bill.OriginAllowances = DeepCopy(BillAllowances)
                    Parent.Bill.Calculate()
                Else
                    BillAllowances = Mivetia.Drivers.BillAllowances.Create
                End If

                ' The reloaded rows become the new baseline, so CanUpdate returns False until the
                ' next edit.
                _originBillAllowances = DeepCopy(BillAllowances)
            Finally
                Mouse.OverrideCursor = Nothing
            End Try

            ' Shown after Finally, so it appears only when Update and the reload completed without
            ' an exception.
            NativeMethods.SHMessageBoxCheck(WindowHelper.GetCurrentWindowHandle, "ドライバー手当を更新しました。", "ドライバー手当管理", 0, 0, "Belmeren.dss.Business.DriverAllowanceViewModel.Update")
        End If
    End Sub
    ''' <summary>グリッドコマンドを実行をすることができるかどうかを取得します。</summary>
    Private Function CanGridCommandExecute() As Boolean
        ' Used by PrintCommand: enabled when not working and at least one grid row passes the
        ' filter.
        If IsWorking OrElse DataPresenter Is Nothing OrElse Not DataPresenter.Records.Any Then Return False
        Return DataPresenterHelper.GetFilteredInItems(Of BillAllowance)(DataPresenter).Any
    End Function
#End Region

#Region "メソッド"
    ''' <summary>同じ請求手当が存在するかどうかを確認します。</summary>
    Private Function ExistsBill() As Boolean
        ' Both values are Nothing when nothing is selected. A nullable id with a value boxes to
        ' its underlying value, so Object.Equals compares by value: driver 12 with allowance A
        ' matches a row whose DriverId is 12 and AllowanceName is A.
        Dim driverId = SelectedDriver?.DriverId
        Dim name = SelectedAllowance?.Name
        Return BillAllowances.Any(Function(bill) Object.Equals(driverId, bill.DriverId) AndAlso Object.Equals(name, bill.AllowanceName))
    End Function
    ''' <summary>
    ''' Re-queries every command after the base class's own refresh; setters and command bodies call
    ''' this after any change that can affect a Can method.
    ''' </summary>
    Public Overrides Sub RaiseCanExecuteChanged()
        MyBase.RaiseCanExecuteChanged()

        AddCommand.RaiseCanExecuteChanged()
        AllCheckCommand.RaiseCanExecuteChanged()
        AllUncheckCommand.RaiseCanExecuteChanged()
        DeleteCommand.RaiseCanExecuteChanged()
        PrintCommand.RaiseCanExecuteChanged()
        UpdateCommand.RaiseCanExecuteChanged()
    End Sub
    ''' <summary>
    ''' Skips when no operator is set; otherwise the title carries the operator's division name and
    ''' operator name.
    ''' </summary>
    Protected Overrides Sub SetTitle()
        If _OperatorInfo Is Nothing Then Exit Sub
        Title = $"新規ドライバー手当登録 - [{_OperatorInfo.DivisionName} - {_OperatorInfo.OperatorName}]"
    End Sub
#End Region

End Class

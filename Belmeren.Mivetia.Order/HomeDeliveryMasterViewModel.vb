' Edits the home-delivery master list loaded by HomeDeliveries.Create, letting the user add,
' check, uncheck, delete and print rows before HomeDeliveries.Update writes the whole list back.
' Each record gets a weak property-changed listener. Check and priority changes re-query command
' availability. Name edits are checked for empty or duplicate values, and any message is stored in
' _errors, which CanUpdate consults through Error. Additions and deletions stay in memory until
' Update succeeds. The list is then reloaded, which replaces every listener through the Deliveries
' setter.
Imports System.Collections.ObjectModel
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Threading
Imports Infragistics.Windows
Imports Livet
Imports Livet.Commands
Imports Livet.EventListeners.WeakEvents
Imports Belmeren.dss.Business
Imports Belmeren.dss.Forms2
Imports Belmeren.Mivetia.Reports
Imports Belmeren.Mivetia.Windows
Imports Belmeren.Tools.Presentation
Imports Belmeren.Tools.Utilities
Imports Belmeren.Tools.Win32

Public Class HomeDeliveryMasterViewModel : Inherits BaseViewModel

#Region "定数、変数"
    ''' <summary>
    ''' Deep copy taken once in the constructor. Add appends a copy of each new record. It stays
    ''' Nothing on the path where SystemInfo has no instance.
    ''' </summary>
    Private ReadOnly _originDeliveries As ObservableCollection(Of HomeDelivery)
    Private _Deliveries As ObservableCollection(Of HomeDelivery)
    Private _NewName As String
    Private _SelectedDelivery As HomeDelivery
#End Region

#Region "コンストラクタ"
    Public Sub New()
        ' Without a SystemInfo instance an empty list is used and no snapshot is made, which is
        ' why Add uses ?. on _originDeliveries.
        If (SystemInfo.HasInstance = False) Then
            Deliveries = New ObservableCollection(Of HomeDelivery)
            Return
        End If

        Deliveries = HomeDeliveries.Create
        _originDeliveries = DeepCopy(Deliveries)   '比較用のオブジェクトを取得
    End Sub
#End Region

#Region "プロパティ宣言"

    Public Property Deliveries As ObservableCollection(Of HomeDelivery)
        Get
            Return _Deliveries
        End Get
        Set(ByVal value As ObservableCollection(Of HomeDelivery))

            ' Listeners are rebuilt only when a different collection reference is assigned.
            ' Reassigning the same instance does nothing.
            If (Equals(_Deliveries, value) = False) Then
                _Deliveries = value
                RaisePropertyChanged("Deliveries")

                ' For a null or empty list the old listeners are kept and SelectedDelivery is left
                ' unchanged.
                If (_Deliveries?.Any() = True) Then
                    ' Clear empties the whole CompositeDisposable, releasing the previous
                    ' collection's listeners and anything else registered there.
                    CompositeDisposable.Clear()
                    For Each delivery In _Deliveries
                        Dim listener As New PropertyChangedWeakEventListener(delivery)
                        With listener
                            ' AllCheck, AllUncheck and Delete availability depends on check
                            ' states, so every command is re-queried.
                            .Add("IsChecked", Sub(sender, e) RaiseCanExecuteChanged())
                            .Add("Priority", Sub(sender, e) RaiseCanExecuteChanged())
                            ' The edited row counts itself, so a count above 1 means another row
                            ' has the same name. For example, with rows A and B, renaming B to A
                            ' gives a count of 2 and the duplicate message. All rows share the
                            ' single "Deliveries" error key, so a valid rename of any row clears
                            ' the error.
                            .Add("Name", Sub(sender, e)
                                             If (String.IsNullOrEmpty(delivery.Name) = True) Then
                                                 _errors("Deliveries") = "宅配便名は空にできません。"
                                                 ' A temporary topmost window owns the message box so
                                                 ' it appears above other windows. It is closed once
                                                 ' the box is dismissed.
                                                 Dim owner As New Window() With {.Topmost = True}
                                                 MessageBox.Show(owner, _errors("Deliveries"), "宅配便管理", MessageBoxButton.OK, MessageBoxImage.Exclamation)
                                                 owner.Close()
                                             ElseIf (Deliveries.Cast(Of HomeDelivery).Count(Function(d) d.Name = delivery.Name) > 1) Then
                                                 _errors("Deliveries") = "編集した宅配便名は他で使用中です。"
                                                 Dim owner As New Window() With {.Topmost = True}
                                                 MessageBox.Show(owner, _errors("Deliveries"), "宅配便管理", MessageBoxButton.OK, MessageBoxImage.Exclamation)
                                                 owner.Close()
                                             Else
                                                 _errors("Deliveries") = Nothing
                                             End If
                                             UpdateCommand.RaiseCanExecuteChanged()
                                         End Sub)

                        End With
                        CompositeDisposable.Add(listener)
                    Next
                    ' After a non-empty load the first row is selected.
                    SelectedDelivery = _Deliveries.First
                End If
            End If
        End Set
    End Property

    Public Property NewName As String
        Get
            Return _NewName
        End Get
        Set(value As String)
            If (Equals(_NewName, value) = False) Then
                _NewName = value
                RaisePropertyChanged("NewName")
                ' CanAdd depends only on NewName, so the Add button is re-queried on every change.
                AddCommand.RaiseCanExecuteChanged()
            End If
        End Set
    End Property

    Public Property SelectedDelivery As HomeDelivery
        Get
            Return _SelectedDelivery
        End Get
        Set(value As HomeDelivery)
            If (Equals(_SelectedDelivery, value) = False) Then
                _SelectedDelivery = value
                RaisePropertyChanged("SelectedDelivery")
            End If
        End Set
    End Property
#End Region

#Region "コマンド宣言"
    Private _AddCommand As ViewModelCommand
    Public ReadOnly Property AddCommand As ViewModelCommand
        Get
            If (_AddCommand Is Nothing) Then
                _AddCommand = New ViewModelCommand(AddressOf Add, AddressOf CanAdd)
            End If
            Return _AddCommand
        End Get
    End Property

    Private Function CanAdd() As Boolean
        ' Only emptiness is checked here. Duplicate names are rejected when Add runs.
        Return Not String.IsNullOrEmpty(NewName)
    End Function

    Private Sub Add()
        ' A name already in the list stops the add, leaving the list and NewName unchanged.
        If (ExistsNewName()) Then
            Dim owner As New Window() With {.Topmost = True}
            MessageBox.Show(owner, $"その手当名はすでに使用されているため追加できません。{vbCrLf}名前を変更してください。", "宅配便管理", MessageBoxButton.OK, MessageBoxImage.Exclamation)
            owner.Close()
            Return
        End If
        ' SHMessageBoxCheck shows a notice that the user can suppress. The last argument is the
        ' key under which that choice is remembered, so each key suppresses its own notice.
        NativeMethods.SHMessageBoxCheck(WindowHelper.GetCurrentWindowHandle, $"レコードを追加します。{vbCrLf}この機能でレコードを追加しても、「更新」を実行しない限りマスタには反映されません。", "ドライバー手当管理", 0, 0, "Belmeren.Mivetia.Order.HomeDeliveryViewModel.Add")

        ' New rows start taxable, with the unit "個".
        Dim reocrd As New HomeDelivery With {
            .IsTax = True,
            .Name = NewName,
            .Unit = "個"
        }

        Deliveries.Add(reocrd)
        _originDeliveries?.Add(DeepCopy(reocrd))  '比較用の状態に追加
        NewName = Nothing                            '入力欄の値を空にする
        ' Clearing NewName disables Add again, and the new unchecked row can enable AllCheck.
        RaiseCanExecuteChanged()

        ' Attaches the same IsChecked and Name handling that the Deliveries setter gives loaded
        ' rows. No Priority handler is added here.
        Dim listener As New PropertyChangedWeakEventListener(reocrd)
        With listener
            .Add("IsChecked", Sub(sender, e) RaiseCanExecuteChanged())
            .Add("Name", Sub(sender, e)
                             If (String.IsNullOrEmpty(reocrd.Name) = True) Then
                                 _errors("Deliveries") = "宅配便名は空にできません。"
                                 Dim owner As New Window() With {.Topmost = True}
                                 MessageBox.Show(owner, _errors("Deliveries"), "宅配便管理", MessageBoxButton.OK, MessageBoxImage.Exclamation)
                                 owner.Close()
                             ElseIf (Deliveries.Cast(Of HomeDelivery).Count(Function(d) d.Name = reocrd.Name) > 1) Then
                                 _errors("Deliveries") = "編集した宅配便名は他で使用中です。"
                                 Dim owner As New Window() With {.Topmost = True}
                                 MessageBox.Show(owner, _errors("Deliveries"), "宅配便管理", MessageBoxButton.OK, MessageBoxImage.Exclamation)
                                 owner.Close()
                             Else
                                 _errors("Deliveries") = Nothing
                             End If
                             UpdateCommand.RaiseCanExecuteChanged()
                         End Sub)
        End With
        CompositeDisposable.Add(listener)  '自動的に登録解除されるようにする
    End Sub
#End Region

#Region "コマンド宣言"
    Private _AllCheckCommand As ViewModelCommand
    Public ReadOnly Property AllCheckCommand As ViewModelCommand
        Get
            If (_AllCheckCommand Is Nothing) Then
                _AllCheckCommand = New ViewModelCommand(AddressOf AllCheck, AddressOf CanAllCheck)
            End If
            Return _AllCheckCommand
        End Get
    End Property

    Private Function CanAllCheck() As Boolean
        If (IsWorking = True) Then Return False
        If (Deliveries Is Nothing) Then Return False
        ' Enabled while at least one row in the whole list is unchecked. For example, with 3 rows
        ' and 2 checked, 2 ≠ 3 gives True. An empty list gives 0 = 0, so the command is disabled.
        Return Deliveries.AsParallel.Count(Function(c) c.IsChecked) <> Deliveries.Count
    End Function

    Private Sub AllCheck()
        Try
            Mouse.OverrideCursor = Cursors.Wait
            IsWorking = True

            ' Only rows that pass the grid's current filter are checked. Hidden rows keep their
            ' state.
            Dim items = DataPresenterHelper.GetFilteredInItems(Of HomeDelivery)(Me.DataPresenter)
            For Each item In items
                item.IsChecked = True
            Next
            ' An empty invoke at Background priority waits until higher-priority dispatcher work,
            ' such as bindings and rendering, has run before the cursor is restored.
            DispatcherHelper.UIDispatcher?.Invoke(Sub()
                                                  End Sub, DispatcherPriority.Background)
        Finally
            ' Finally restores the busy flag and cursor even if setting a row's state throws.
            IsWorking = False
            Mouse.OverrideCursor = Nothing
            RaiseCanExecuteChanged()
        End Try
    End Sub

    Private _AllUncheckCommand As ViewModelCommand
    Public ReadOnly Property AllUncheckCommand As ViewModelCommand
        Get
            If (_AllUncheckCommand Is Nothing) Then
                _AllUncheckCommand = New ViewModelCommand(AddressOf AllUncheck, AddressOf CanAllUncheck)
            End If
            Return _AllUncheckCommand
        End Get
    End Property

    Private Function CanAllUncheck() As Boolean
        If (IsWorking = True) Then Return False
        If (Deliveries Is Nothing) Then Return False
        ' Mirrors CanAllCheck, so the command is enabled while any row is checked.
        Return Deliveries.AsParallel.Count(Function(r) r.IsChecked = False) <> Deliveries.Count
    End Function

    Private Sub AllUncheck()
        Try
            Mouse.OverrideCursor = Cursors.Wait
            IsWorking = True

            Dim items = DataPresenterHelper.GetFilteredInItems(Of HomeDelivery)(Me.DataPresenter)
            For Each item In items
                item.IsChecked = False
            Next
            DispatcherHelper.UIDispatcher?.Invoke(Sub()
                                                  End Sub, DispatcherPriority.Background)
        Finally
            IsWorking = False
            Mouse.OverrideCursor = Nothing
            RaiseCanExecuteChanged()
        End Try
    End Sub

    Private _DeleteCommand As ViewModelCommand
    Public ReadOnly Property DeleteCommand As ViewModelCommand
        Get
            If (_DeleteCommand Is Nothing) Then
                _DeleteCommand = New ViewModelCommand(AddressOf Delete, AddressOf CanDelete)
            End If
            Return _DeleteCommand
        End Get
    End Property

    Private Function CanDelete() As Boolean
        If (IsWorking = True) Then Return False
        If (DataPresenter Is Nothing) Then Return False
        If (DataPresenter.Records.Any = False) Then Return False
        ' Delete needs at least one checked row among those visible through the grid filter.
        Return DataPresenterHelper.GetFilteredInItems(Of HomeDelivery)(Me.DataPresenter).Any(Function(row) row.IsChecked)
    End Function

    Private Sub Delete()
        NativeMethods.SHMessageBoxCheck(WindowHelper.GetCurrentWindowHandle, $"チェックされているレコードを削除します。{vbCrLf}この機能でレコードを削除しても、「更新」を実行しない限りマスタには反映されません。", "宅配便管理", 0, 0, "Belmeren.Mivetia.Order.HomeDeliveryViewModel.Delete")
        Dim items = DataPresenterHelper.GetFilteredInItems(Of HomeDelivery)(Me.DataPresenter)
        ' delItems is a deferred query, so Count and each indexed access re-run it. Rows are
        ' removed from the last index to the first.
        Dim delItems = items.Where(Function(c) c.IsChecked)

        If delItems.Any Then
            For i = (delItems.Count - 1) To 0 Step -1
                Me.Deliveries.Remove(delItems(i))
            Next
            ' Removal affects only the in-memory list. The master changes only when Update runs.
            RaiseCanExecuteChanged()
        End If
    End Sub

    Private _PrintCommand As ViewModelCommand
    Public ReadOnly Property PrintCommand As ViewModelCommand
        Get
            If (_PrintCommand Is Nothing) Then
                _PrintCommand = New ViewModelCommand(AddressOf Print, AddressOf CanPrint)
            End If
            Return _PrintCommand
        End Get
    End Property

    Private Function CanPrint() As Boolean
        If (IsWorking = True) Then Return False
        ' Printing needs at least one row. Unlike Delete and Update, it does not consult
        ' DataPresenter.
        Return Deliveries IsNot Nothing AndAlso Deliveries.Any
    End Function

    Private _UpdateCommand As ViewModelCommand
    Public ReadOnly Property UpdateCommand As ViewModelCommand
        Get
            If (_UpdateCommand Is Nothing) Then
                _UpdateCommand = New ViewModelCommand(AddressOf Update, AddressOf CanUpdate)
            End If
            Return _UpdateCommand
        End Get
    End Property

    Private Function CanUpdate() As Boolean
        ' A pending name error disables Update until the offending row is given a valid, unique
        ' name.
        If (String.IsNullOrEmpty([Error]) = False) Then Return False
        If (IsWorking = True) Then Return False
        If (DataPresenter Is Nothing) Then Return False
        If (DataPresenter.Records.Any = False) Then Return False
        Return True
    End Function

    Private Sub Update()
        Dim owner As New Window() With {.Topmost = True}
        ' The master is written only on an explicit Yes. Any other answer leaves everything
        ' untouched.
        Dim answer = MessageBox.Show(owner, "宅配便を更新しますが、よろしいですか?", "宅配便管理", MessageBoxButton.YesNo)
        owner.Close()
        If (answer = MessageBoxResult.Yes) Then
            Mouse.OverrideCursor = Cursors.Wait
            Try
                ' On success, assigning the reloaded list through the setter rebuilds listeners
                ' and selects the first row. A False result skips both the reload and the
                ' confirmation notice.
                If (HomeDeliveries.Update(Deliveries) = True) Then
                    Deliveries = HomeDeliveries.Create
                    NativeMethods.SHMessageBoxCheck(WindowHelper.GetCurrentWindowHandle, "宅配便を更新しました。", "宅配便管理", 0, 0, "Belmeren.Mivetia.Order.HomeDeliveryViewModel.Update")
                End If
            Finally
                ' The cursor is restored in Finally even when Update or Create throws.
                Mouse.OverrideCursor = Nothing
            End Try
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Re-queries every command's CanExecute so the buttons reflect the current state.
    ''' </summary>
    Public Sub Initialize()
        RaiseCanExecuteChanged()
    End Sub

    ''' <summary>
    ''' 新規登録時の名称チェック
    ''' </summary>
    Private Function ExistsNewName() As Boolean
        ' True when any existing row's Name equals NewName. The Select is an identity projection.
        Return (From delivery In Deliveries Where delivery.Name = NewName) _
               .Select(Function(delivery) delivery) _
               .Any
    End Function

    ''' <summary>
    ''' Re-queries every command after check toggles, adds, deletes and bulk operations, since their
    ''' Can* functions read IsWorking, the list and the grid.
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

    Protected Overrides Sub SetTitle()
        ' Without operator info the title is left as it was.
        If (_OperatorInfo IsNot Nothing) Then
            Me.Title = $"宅配便管理 - [{_OperatorInfo.DivisionName} - {_OperatorInfo.OperatorName}]"
        End If
    End Sub

    ''' <summary>
    ''' The report build and the modal preview run on the UI dispatcher. The await finishes only
    ''' after ShowDialog returns, so IsWorking and the wait cursor stay set while the preview is
    ''' open.
    ''' </summary>
    Private Async Sub Print()
        Mouse.OverrideCursor = Cursors.Wait
        IsWorking = True
        Await Application.Current.Dispatcher.InvokeAsync(
                Sub()
                    Dim report = New Infragistics.Windows.Reporting.Report
                    ' Mosaic pagination splits a grid wider than the page across extra pages
                    ' rather than shrinking it. Landscape reduces how often that happens.
                    report.ReportSettings.HorizontalPaginationMode = Infragistics.Windows.Reporting.HorizontalPaginationMode.Mosaic
                    report.ReportSettings.Margin = New Thickness(0, 18, 18, 24)
                    report.ReportSettings.PageOrientation = Infragistics.Windows.Reporting.PageOrientation.Landscape

                    ' The section embeds the live DataPresenter, so the printout follows the grid
                    ' as currently displayed.
                    Dim embeddedVisualReportSection As Infragistics.Windows.Reporting.EmbeddedVisualReportSection = New Infragistics.Windows.Reporting.EmbeddedVisualReportSection(DataPresenter)
                    report.Sections.Add(embeddedVisualReportSection)

                    Dim preview As New PreviewWindow(Title)
                    ' The footer template comes from application-wide resources, so it must be
                    ' defined there under "FooterTemplate".
                    report.PageFooterTemplate = Application.Current.Resources("FooterTemplate")
                    preview.Preview.GeneratePreview(report, False, True)
                    preview.ShowDialog()
                End Sub)
        IsWorking = False
        Mouse.OverrideCursor = Nothing
    End Sub
End Class

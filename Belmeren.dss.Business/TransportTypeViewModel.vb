' View model for editing transport types. The constructor loads the stored list into OriginTypes
' and a deep copy into Types; add and delete change only Types. Update sends both lists to
' TransportTypes.Update and then asks the view to close. Listeners attached to ActiveType
' re-evaluate the delete command when a check mark changes, and record or clear a name error in
' _errors. That error state decides whether the update command can run.
Imports Livet
Imports Livet.Commands
Imports Livet.EventListeners.WeakEvents
Imports Livet.Messaging.Windows
Imports Infragistics.Windows.Editors
Imports System.Linq
Imports System.ComponentModel
Imports System.Collections.ObjectModel
Imports System.Windows
Imports Belmeren.dss.Forms2
Imports Belmeren.Tools.Utilities
Imports Belmeren.Tools.Presentation
Imports Belmeren.Tools.Win32
Imports Belmeren.Mivetia.Windows

Public NotInheritable Class TransportTypeViewModel
    Inherits BaseViewModel

#Region "プロパティ"

#Region "ActiveType変更通知プロパティ"
    Private _ActiveType As TransportType

    ''' <summary>
    ''' Each non-null assignment attaches a new weak listener, even for the same object, and
    ''' registers it in CompositeDisposable so it is released with the view model.
    ''' </summary>
    Public Property ActiveType As TransportType
        Get
            Return Me._ActiveType
        End Get
        Set(value As TransportType)
            Me._ActiveType = value
            Me.RaisePropertyChanged("ActiveType")

            If Me._ActiveType IsNot Nothing Then
                Dim listener = New PropertyChangedWeakEventListener(Me._ActiveType)
                ' CanDelete counts checked rows, so any check change must re-query it.
                listener.Add("IsChecked", Sub(sender As Object, e As PropertyChangedEventArgs)
                                              Me.DeleteCommand.RaiseCanExecuteChanged()
                                          End Sub)

                listener.Add("Name", Sub(sender As Object, e As PropertyChangedEventArgs)
                                         ' Reads the current _ActiveType field, not the sender.
                                         ' The box shows only when no message is recorded yet, so
                                         ' repeated edits that leave the name empty do not pop it
                                         ' up again. A temporary Topmost owner keeps it above
                                         ' other windows.
                                         If String.IsNullOrEmpty(_ActiveType.Name) Then
                                             If Not Me._errors.ContainsKey("ActiveType") OrElse String.IsNullOrEmpty(_errors("ActiveType")) Then
                                                 _errors("ActiveType") = "グループ名は空にできません。"
                                                 Dim owner As New Window() With {.Topmost = True}
                                                 MessageBox.Show(owner, _errors("ActiveType"), "配送内容管理", MessageBoxButton.OK, MessageBoxImage.Exclamation)
                                                 owner.Close()
                                             End If
                                         Else
                                             ' Clearing the entry, together with the refresh
                                             ' below, lets CanUpdate enable the update command
                                             ' again once the name is valid.
                                             Me._errors("ActiveType") = Nothing
                                         End If
                                         Me.UpdateCommand.RaiseCanExecuteChanged()
                                     End Sub)
                Me.CompositeDisposable.Add(listener)
            End If
        End Set
    End Property
#End Region

#Region "NewName変更通知プロパティ"
    Private _NewName As String

    Public Property NewName As String
        Get
            Return Me._NewName
        End Get
        Set(value As String)
            ' Skips notification for an unchanged value; CanAdd depends on NewName, so AddCommand
            ' is re-queried on every real change.
            If Not Object.Equals(Me._NewName, value) Then
                Me._NewName = value
                Me.RaisePropertyChanged("NewName")
                Me.AddCommand.RaiseCanExecuteChanged()
            End If
        End Set
    End Property
#End Region

#Region "OriginTypes変更通知プロパティ"
    Private _OriginTypes As ObservableCollection(Of TransportType)

    Public Property OriginTypes As ObservableCollection(Of TransportType)
        Get
            Return Me._OriginTypes
        End Get
        Private Set(value As ObservableCollection(Of TransportType))
            Me._OriginTypes = value
            Me.RaisePropertyChanged("OriginTypes")
        End Set
    End Property
#End Region

#Region "Types変更通知プロパティ"
    Private _Types As ObservableCollection(Of TransportType)

    Public Property Types As ObservableCollection(Of TransportType)
        Get
            Return Me._Types
        End Get
        Set(value As ObservableCollection(Of TransportType))
            Me._Types = value
            Me.RaisePropertyChanged("Types")
        End Set
    End Property
#End Region


#End Region

#Region "サブルーチン・関数等"

    Public Sub New()
        ' Types is a deep copy, so edits leave OriginTypes as the baseline that Update compares
        ' against.
        OriginTypes = TransportTypes.Create()
        Types = DeepCopy(OriginTypes)
    End Sub

#End Region

#Region "Commands"
#Region "AddCommand"
    Private _AddCommand As ViewModelCommand

    Public ReadOnly Property AddCommand As ViewModelCommand
        Get
            ' Created lazily so the delegates are bound only on first use.
            If Me._AddCommand Is Nothing Then
                Me._AddCommand = New ViewModelCommand(AddressOf Add, AddressOf CanAdd)
            End If
            Return Me._AddCommand
        End Get
    End Property

    Private Function CanAdd() As Boolean
        Return Not String.IsNullOrEmpty(Me.NewName)
    End Function

    ''' <summary>
    ''' SHMessageBoxCheck shows an OK box with a "don't show again" option remembered under the last
    ''' argument; its result is ignored, so adding always proceeds.
    ''' </summary>
    Private Sub Add()
        '操作者へのユーザービリティを考慮し、レコードの追加を行うコマンドに関しては、短いメッセージでも確認を行うようにすること
        NativeMethods.SHMessageBoxCheck(
            WindowHelper.GetCurrentWindowHandle(),
            $"レコードを追加します。{vbCrLf}この機能でレコードを追加しても、「更新」を実行しない限りマスタには反映されません。",
            "配送タイプ管理", 0, 0,
            "Belmeren.Mivetia.Order.TransportTypeModel.Add")

        Dim type As New TransportType() With {.Name = Me.NewName}
        ' Next OrderNo is one past the highest in use, e.g. 0, 3, 5 gives 6; an empty list gives
        ' 0.
        Dim nos = Me.Types.Select(Function(g) g.OrderNo)
        If nos.Any() Then
            type.OrderNo = nos.Max() + 1
        Else
            type.OrderNo = 0
        End If
        Me.Types.Add(type)
        ' Going through the setter disables AddCommand until a new name is typed.
        Me.NewName = Nothing
    End Sub
#End Region

#Region "DeleteCommand"
    Private _DeleteCommand As ViewModelCommand

    Public ReadOnly Property DeleteCommand As ViewModelCommand
        Get
            If Me._DeleteCommand Is Nothing Then
                Me._DeleteCommand = New ViewModelCommand(AddressOf Delete, AddressOf CanDelete)
            End If
            Return Me._DeleteCommand
        End Get
    End Property

    Private Function CanDelete() As Boolean
        ' False when Types is Nothing; otherwise true if at least one row is checked.
        Return If(Types Is Nothing, False, Types.AsParallel.Count(Function(t) t.IsChecked) <> 0)
    End Function

    Private Sub Delete()
        '操作者へのユーザービリティを考慮し、レコードの削除を行うコマンドに関しては、短いメッセージでも確認を行うようにすること
        NativeMethods.SHMessageBoxCheck(
            WindowHelper.GetCurrentWindowHandle(),
            $"チェックされているレコードを削除します。{vbCrLf}この機能でレコードを削除しても、「更新」を実行しない限りマスタには反映されません。",
            "配送タイプ管理", 0, 0,
            "Belmeren.Mivetia.Order.TransportTypeModel.Delete")

        ' The query is deferred and re-evaluated on each list(i). Removing from the end keeps
        ' indexes valid: with A, B, C checked, i=2 removes C, i=1 sees A, B and removes B, and i=0
        ' removes A.
        Dim list = From t As TransportType In Types Where t.IsChecked Select t
        For i As Integer = list.Count - 1 To 0 Step -1
            Me.Types.Remove(list(i))
        Next

        ' No checked rows remain, so the delete command becomes disabled.
        Me.DeleteCommand.RaiseCanExecuteChanged()
    End Sub
#End Region

#Region "UpdateCommand"
    Private _UpdateCommand As ViewModelCommand

    Public ReadOnly Property UpdateCommand As ViewModelCommand
        Get
            If Me._UpdateCommand Is Nothing Then
                Me._UpdateCommand = New ViewModelCommand(AddressOf Update, AddressOf CanUpdate)
            End If
            Return Me._UpdateCommand
        End Get
    End Property

    Private Function CanUpdate() As Boolean
        ' VB string equality treats Nothing as "", so a missing or empty Error both allow
        ' updating.
        Return If([Error] = "", True, False)
    End Function

    ''' <summary>
    ''' Flag 4 asks for Yes/No buttons; the result codes are checked below.
    ''' </summary>
    Private Sub Update()
        '操作者へのユーザービリティを考慮し、レコードの更新を行うコマンドに関しては、確認のメッセージを表示するようにすること
        Dim ans As Integer = NativeMethods.SHMessageBoxCheck(
            WindowHelper.GetCurrentWindowHandle(),
            "この内容で更新します。よろしいですか？",
            "配送タイプ管理", 4, 0,
            "Belmeren.Mivetia.Order.TransportTypeModel.Update01")

        'いいえ(7)・キャンセル(2)の場合は中止
        If ans = 7 OrElse ans = 2 Then Exit Sub

        TransportTypes.Update(Types, OriginTypes, Me.OperatorInfo)
        ' OriginTypes now references the same collection as Types, not a copy.
        Me.OriginTypes = Me.Types

        NativeMethods.SHMessageBoxCheck(
            WindowHelper.GetCurrentWindowHandle(),
            "データは正常に更新されました。",
            "配送タイプ管理", 0, 0,
            "Belmeren.Mivetia.Order.TransportTypeModel.Update02")

        'マスタ更新後、画面を閉じる
        Me.Messenger.Raise(New WindowActionMessage(WindowAction.Close, "Close"))
    End Sub
#End Region

    ''' <summary>
    ''' Leaves the title unchanged until operator info is available.
    ''' </summary>
    Protected Overrides Sub SetTitle()
        If (_OperatorInfo Is Nothing) Then
            Return
        End If

        Title = $"配送タイプ管理 - [{_OperatorInfo.DivisionName} - {_OperatorInfo.OperatorName}]"
    End Sub

#End Region

End Class

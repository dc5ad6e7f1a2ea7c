' A view model for a dialog that changes a stop-at destination. Setting OperatorInfo is the entry
' point: it builds a customer view model and a delivery schedule view model, defaults the stop
' type to delivery, and re-checks AcceptCommand whenever the customer view model changes. Three
' flags stand for the stop type, mapped to codes 1, 2 and 3, and code 2 is the fallback. Accept
' closes the window with a True result, while Close passes on DialogResult, which becomes True
' after the customer view model reports a finished edit.
Imports Livet.Commands
Imports Livet.EventListeners
Imports Livet.EventListeners.WeakEvents
Imports Livet.Messaging
Imports Livet.Messaging.IO
Imports Livet.Messaging.Windows
Imports System.ComponentModel
Imports Belmeren.Mivetia.Windows
Imports Belmeren.dss.Business

Public NotInheritable Class StopAtWindowViewModel
    Inherits BaseViewModel

    Private WithEvents _CustomerViewModel As CustomerViewModel    'お預かり先ビュモデル

    Property CustomerViewModel As CustomerViewModel
        Get
            Return _CustomerViewModel
        End Get
        Set(value As CustomerViewModel)
            _CustomerViewModel = value
            RaisePropertyChanged("CustomerViewModel")

            ' Every assignment adds another listener to CompositeDisposable, which holds it until
            ' this view model is disposed.
            Dim pcListner = New PropertyChangedWeakEventListener(_CustomerViewModel)
            pcListner.Add("AfterEdit", Sub(sender As Object, e As PropertyChangedEventArgs)
                                           ' Only a change with IsAfterEdit set flips DialogResult
                                           ' to True. Nothing here sets it back to False, so a
                                           ' later Close reports True.
                                           If _CustomerViewModel.IsAfterEdit Then
                                               DialogResult = True
                                           End If
                                       End Sub)
            CompositeDisposable.Add(pcListner)
        End Set
    End Property

    Dim _DialogResult As Boolean
    Property DialogResult As Boolean
        Get
            Return _DialogResult
        End Get
        Set(value As Boolean)
            ' Assigning the same value returns early, so no redundant PropertyChanged is raised.
            If _DialogResult = value Then
                Return
            End If
            _DialogResult = value
            RaisePropertyChanged("DialogResult")
        End Set
    End Property

    Dim _DeliverScheduleViewModel As ScheduleViewModel
    Property DeliverScheduleViewModel As ScheduleViewModel
        Get
            Return _DeliverScheduleViewModel
        End Get
        Set(value As ScheduleViewModel)
            _DeliverScheduleViewModel = value
            RaisePropertyChanged("DeliverScheduleViewModel")
        End Set
    End Property

    Dim _IsStopAtBoth As Boolean
    Property IsStopAtBoth As Boolean
        Get
            Return _IsStopAtBoth
        End Get
        Set(value As Boolean)
            If _IsStopAtBoth = value Then
                Return
            End If
            _IsStopAtBoth = value
            RaisePropertyChanged("IsStopAtBoth")
        End Set
    End Property

    Dim _IsStopAtDeliver As Boolean
    Property IsStopAtDeliver As Boolean
        Get
            Return _IsStopAtDeliver
        End Get
        Set(value As Boolean)
            If _IsStopAtDeliver = value Then
                Return
            End If
            _IsStopAtDeliver = value
            RaisePropertyChanged("IsStopAtDeliver")
        End Set
    End Property

    Dim _IsStopAtReceipt As Boolean
    Property IsStopAtReceipt As Boolean
        Get
            Return _IsStopAtReceipt
        End Get
        Set(value As Boolean)
            If _IsStopAtReceipt = value Then
                Return
            End If
            _IsStopAtReceipt = value
            RaisePropertyChanged("IsStopAtReceipt")
        End Set
    End Property

    '基本情報
    Public Overrides Property OperatorInfo As dss.Forms2.OperatorInfo
        Get
            Return _OperatorInfo
        End Get
        Set(value As dss.Forms2.OperatorInfo)
            MyBase.OperatorInfo = value
            ' SetViewModels must run before the listener below is made, because it creates the
            ' _CustomerViewModel that the listener attaches to. Each new OperatorInfo replaces
            ' both child view models.
            SetViewModels()
            ' A new window with no type chosen yet starts as delivery.
            If Not IsStopAtReceipt AndAlso Not IsStopAtBoth Then
                IsStopAtDeliver = True
            End If
            ' No property name is given, so every property change on the customer view model makes
            ' AcceptCommand query CanAccept again.
            Dim pcListner = New PropertyChangedWeakEventListener(_CustomerViewModel, Sub(sender As Object, e As PropertyChangedEventArgs)
                                                                                         AcceptCommand.RaiseCanExecuteChanged()
                                                                                     End Sub)
            CompositeDisposable.Add(pcListner)
        End Set
    End Property

    Public Property Scheduler As Scheduler
        Get
            ' Scheduler delegates to DeliverScheduleViewModel, which exists only after
            ' SetViewModels has run through the OperatorInfo setter.
            Return DeliverScheduleViewModel.Scheduler
        End Get
        Set(value As Scheduler)
            DeliverScheduleViewModel.Scheduler = value
            RaisePropertyChanged("Scheduler")
        End Set
    End Property

    Public Property StopAtType As Integer
        Get
            Return GetStopAtType()
        End Get
        Set(value As Integer)
            ' For example, value 3 sets only IsStopAtBoth. A value of 0 or 5 leaves all three
            ' flags False, so the fallback turns on delivery and StopAtType then reads back 2.
            IsStopAtReceipt = (value = 1)
            IsStopAtDeliver = (value = 2)
            IsStopAtBoth = (value = 3)
            If Not IsStopAtReceipt AndAlso Not IsStopAtDeliver AndAlso Not IsStopAtBoth Then
                IsStopAtDeliver = True
            End If
            RaisePropertyChanged("StopAtType")
        End Set
    End Property

    Public ReadOnly Property StopAtTypeName As String
        Get
            ' The checks follow the same order as GetStopAtType. With no flag set, the delivery
            ' name is returned, which matches code 2.
            If IsStopAtReceipt Then
                Return "お引取り"
            ElseIf IsStopAtDeliver Then
                Return "お届け"
            ElseIf IsStopAtBoth Then
                Return "引取＆届け"
            Else
                Return "お届け"
            End If
        End Get
    End Property

    Dim _View As System.Windows.Window
    Property View As System.Windows.Window
        Get
            Return _View
        End Get
        Set(value As System.Windows.Window)
            _View = value
            RaisePropertyChanged("View")
        End Set
    End Property

    '完了コマンド -------------------------------------------------------------
    Private _AcceptCommand As ViewModelCommand
    Public ReadOnly Property AcceptCommand As ViewModelCommand
        Get
            ' The command is created on first access. CanAccept is then evaluated each time the
            ' command state is queried or raised.
            If _AcceptCommand Is Nothing Then
                _AcceptCommand = New ViewModelCommand(AddressOf Accept, AddressOf CanAccept)
            End If
            Return _AcceptCommand
        End Get
    End Property

    Private Function CanAccept() As Boolean
        ' Accept is disabled when there is no customer view model, no customer, or an empty
        ' customer.
        If CustomerViewModel Is Nothing Then Return False
        If CustomerViewModel.Customer Is Nothing Then Return False
        If CustomerViewModel.Customer.IsEmpty Then Return False
        Return True
    End Function

    Private Sub Accept()
        ' Without a View, only the close message is sent and no DialogResult is set.
        If View IsNot Nothing Then
            View.DialogResult = True
        End If
        Messenger.Raise(New WindowActionMessage(WindowAction.Close, "Close"))
    End Sub

    '閉じる
    Protected Overrides Sub Close()
        If View IsNot Nothing Then
            ' The stored DialogResult is True only after a customer edit has finished, and False
            ' otherwise.
            View.DialogResult = DialogResult
        End If
        Messenger.Raise(New WindowActionMessage(WindowAction.Close, "Close"))
    End Sub

    '立寄区分
    Private Function GetStopAtType() As Integer
        If IsStopAtReceipt Then Return 1
        If IsStopAtDeliver Then Return 2
        If IsStopAtBoth Then Return 3
        ' When no flag is set, the method returns 2, so the type is always one of the three codes.
        Return 2
    End Function

    'タイトル設定
    Protected Overrides Sub SetTitle()
        Title = "立寄先変更"
        If _OperatorInfo IsNot Nothing Then
            ' For example, division X and operator Y give the title "立寄先変更 - [X - Y]".
            Title += String.Format(" - [{0} - {1}]", _OperatorInfo.DivisionName, _OperatorInfo.OperatorName)
        End If
    End Sub

    'ビューモデルの設定
    Private Sub SetViewModels()
        ' Assigning through the property raises PropertyChanged and attaches the AfterEdit
        ' listener in its setter. The customer type is always Other here.
        CustomerViewModel = New CustomerViewModel(OperatorInfo) With {
            .CustomerType = CustomerType.Other
        }
        DeliverScheduleViewModel = New ScheduleViewModel() With {
            .DeliveryOrderNo = -1,
            .IsAccept = True
        }
    End Sub

End Class

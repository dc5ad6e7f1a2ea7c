Imports System.Collections.ObjectModel
Imports Livet.Commands
Imports Livet.Messaging
Imports Belmeren.dss.Forms2
Imports Belmeren.Mivetia.Windows

''' <summary>
''' 配送種別 (料金パターン) の一覧です。選んだ種別の区間料金・距離料金・基本料金の画面を開きます。
''' </summary>
Public NotInheritable Class DeliverPatternViewModel
    Inherits BaseViewModel

#Region "プロパティ"

    ''' <summary>
    ''' Filled by LoadPatterns, and cleared and released in Dispose.
    ''' </summary>
    Private _Patterns As ObservableCollection(Of PatternInfo)

    ''' <summary>
    ''' オペレータが使える配送種別の一覧。
    ''' </summary>
    Public Property Patterns As ObservableCollection(Of PatternInfo)
        Get
            Return _Patterns
        End Get
        Set(value As ObservableCollection(Of PatternInfo))
            If Not Object.Equals(_Patterns, value) Then
                _Patterns = value
                RaisePropertyChanged("Patterns")
            End If
        End Set
    End Property

    Private _PatternInfo As PatternInfo

    ''' <summary>
    ''' 選択されている配送種別。
    ''' </summary>
    Public Property PatternInfo As PatternInfo
        Get
            Return _PatternInfo
        End Get
        Set(value As PatternInfo)
            ' Setting the same object again raises no notification and leaves the commands as they
            ' are.
            If Not Object.Equals(_PatternInfo, value) Then
                _PatternInfo = value
                RaisePropertyChanged("PatternInfo")
                ' Every command's CanExecute depends on the selection, so a change of selection
                ' re-evaluates them.
                RaiseCanExecuteChanged()
            End If
        End Set
    End Property

    ''' <summary>
    ''' 区間料金・距離料金を使うか (システム設定 IsUseAreaPrice)。
    ''' </summary>
    Public ReadOnly Property IsUseAreaPrice As Boolean
        Get
            ' When no SystemInfo instance exists this is False, which disables the area and
            ' distance commands.
            Return SystemInfo.HasInstance AndAlso SystemInfo.IsUseAreaPrice
        End Get
    End Property

    ''' <summary>
    ''' オペレータ情報を設定すると、その配送種別の一覧を読み込みます。
    ''' </summary>
    Public Overrides Property OperatorInfo As OperatorInfo
        Get
            Return _OperatorInfo
        End Get
        Set(value As OperatorInfo)
            If Not Object.Equals(_OperatorInfo, value) Then
                _OperatorInfo = value
                RaisePropertyChanged("OperatorInfo")
                ' The title is refreshed even when the new operator is Nothing. In that case
                ' SetTitle writes nothing and the old list is kept.
                SetTitle()
                If _OperatorInfo IsNot Nothing Then
                    LoadPatterns()
                End If
            End If
        End Set
    End Property

#End Region

#Region "AreaCommand"

    Private _AreaCommand As ViewModelCommand

    ''' <summary>
    ''' 選択した配送種別の区間料金の画面を開きます。
    ''' </summary>
    Public ReadOnly Property AreaCommand As ViewModelCommand
        Get
            If _AreaCommand Is Nothing Then
                ' Created on first use. The area and distance commands share CanEditPrices, so
                ' both need a selection and the area-price setting.
                _AreaCommand = New ViewModelCommand(AddressOf Area, AddressOf CanEditPrices)
            End If
            Return _AreaCommand
        End Get
    End Property

    Private Function CanEditPrices() As Boolean
        Return PatternInfo IsNot Nothing AndAlso IsUseAreaPrice
    End Function

    Private Sub Area()
        ' The window gets this operator and the selected type. The view model is disposed once
        ' Raise returns, and the list is then reloaded so that edits made there appear.
        Using vm As New AreaTableViewModel(PatternInfo) With {.OperatorInfo = OperatorInfo}
            Messenger.Raise(New TransitionMessage(vm, "AreaCommand"))
        End Using
        LoadPatterns()
    End Sub

#End Region

#Region "DistanceCommand"

    Private _DistanceCommand As ViewModelCommand

    ''' <summary>
    ''' 選択した配送種別の距離料金の画面を開きます。複写先には一覧の他の種別を渡します。
    ''' </summary>
    Public ReadOnly Property DistanceCommand As ViewModelCommand
        Get
            If _DistanceCommand Is Nothing Then
                _DistanceCommand = New ViewModelCommand(AddressOf Distance, AddressOf CanEditPrices)
            End If
            Return _DistanceCommand
        End Get
    End Property

    Private Sub Distance()
        ' Infos receives the whole list that is current at the time, including the selected type.
        Using vm As New DistanceWindowViewModel(PatternInfo) With {.OperatorInfo = OperatorInfo, .Infos = Patterns}
            Messenger.Raise(New TransitionMessage(vm, "DistanceCommand"))
        End Using
        LoadPatterns()
    End Sub

#End Region

#Region "BasePriceCommand"

    Private _BasePriceCommand As ViewModelCommand

    ''' <summary>
    ''' 選択した配送種別の基本料金の画面を開きます。
    ''' </summary>
    Public ReadOnly Property BasePriceCommand As ViewModelCommand
        Get
            If _BasePriceCommand Is Nothing Then
                _BasePriceCommand = New ViewModelCommand(AddressOf BasePrice, AddressOf CanBasePrice)
            End If
            Return _BasePriceCommand
        End Get
    End Property

    Private Function CanBasePrice() As Boolean
        ' Base prices do not depend on IsUseAreaPrice, only on a selection.
        Return PatternInfo IsNot Nothing
    End Function

    Private Sub BasePrice()
        Using vm As New BasePriceViewModel With {.OperatorInfo = OperatorInfo, .PatternInfo = PatternInfo}
            Messenger.Raise(New TransitionMessage(vm, "BasePriceCommand"))
        End Using
        LoadPatterns()
    End Sub

#End Region

#Region "メソッド"

    ''' <summary>
    ''' 配送種別の一覧を読み込み直します。選択は同じ ID の種別に戻し、なければ先頭を選びます。
    ''' </summary>
    Public Sub LoadPatterns()
        ' -1 stands for no selection. For example, if type 3 was selected and the reloaded list
        ' still has it, type 3 is selected again; if it is gone, the first type is selected; if
        ' the list is empty, the selection becomes Nothing and every command is disabled.
        Dim selectedId = If(PatternInfo Is Nothing, -1, PatternInfo.Id)
        Patterns = PatternInfos.Create(OperatorInfo, False)
        PatternInfo = If(Patterns.FirstOrDefault(Function(p) p.Id = selectedId), Patterns.FirstOrDefault())
    End Sub

    Public Overrides Sub RaiseCanExecuteChanged()
        MyBase.RaiseCanExecuteChanged()
        ' The commands are created lazily, so ?. skips any that have not been created yet.
        _AreaCommand?.RaiseCanExecuteChanged()
        _DistanceCommand?.RaiseCanExecuteChanged()
        _BasePriceCommand?.RaiseCanExecuteChanged()
    End Sub

    Protected Overrides Sub SetTitle()
        If _OperatorInfo IsNot Nothing Then
            ' For example, the title reads "配送種別 - [DivisionName - OperatorName]" with the
            ' operator's values filled in.
            Title = String.Format("配送種別 - [{0} - {1}]", _OperatorInfo.DivisionName, _OperatorInfo.OperatorName)
        End If
    End Sub

    Protected Overrides Sub Dispose(disposing As Boolean)
        MyBase.Dispose(disposing)
        ' The list is cleared before the reference is dropped, so any view still bound to it sees
        ' it emptied.
        If disposing Then
            _PatternInfo = Nothing
            If _Patterns IsNot Nothing Then
                _Patterns.Clear()
                _Patterns = Nothing
            End If
        End If
    End Sub

#End Region

End Class

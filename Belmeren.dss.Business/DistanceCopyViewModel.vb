' A dialog model that copies a caller-supplied set of distance prices from an origin pattern onto
' another pattern the user selects. The constructor must assign OriginInfo before Infos, because
' the Infos setter uses the origin to drop it from the candidate list. The caller supplies the
' prices to copy by setting DistancePrices after construction. Choosing ActiveInfo re-evaluates
' CopyCommand. Copy asks for confirmation, then writes the prices under the selected pattern and
' marks that pattern as having distance data.
Imports System.Collections.ObjectModel
Imports System.Windows
Imports System.Windows.Input
Imports Belmeren.Tools.Utilities

Public NotInheritable Class DistanceCopyViewModel
    Inherits Belmeren.Mivetia.Windows.BaseViewModel

#Region "Property"

    Private _OriginInfo As PatternInfo
    Public Property OriginInfo() As PatternInfo
        Get
            Return _OriginInfo
        End Get
        Set(ByVal value As PatternInfo)
            If Not Object.Equals(_OriginInfo, value) Then
                _OriginInfo = value
                Me.RaisePropertyChanged("OriginInfo")
            End If
        End Set
    End Property

    Private _DistancePrices As ObservableCollection(Of DistancePrice)
    Public Property DistancePrices() As ObservableCollection(Of DistancePrice)
        Get
            Return _DistancePrices
        End Get
        Set(ByVal value As ObservableCollection(Of DistancePrice))
            If Not Object.Equals(_DistancePrices, value) Then
                _DistancePrices = value
                Me.RaisePropertyChanged("DistancePrices")
            End If
        End Set
    End Property

    Private _ActiveInfo As PatternInfo
    Public Property ActiveInfo() As PatternInfo
        Get
            Return _ActiveInfo
        End Get
        Set(ByVal value As PatternInfo)
            If Not Object.Equals(_ActiveInfo, value) Then
                _ActiveInfo = value
                Me.RaisePropertyChanged("ActiveInfo")
                ' Tells the bound copy button to re-run CanCopy whenever the selection changes.
                CopyCommand.RaiseCanExecuteChanged()
            End If
        End Set
    End Property

    Private _Infos As ObservableCollection(Of PatternInfo)
    Public Property Infos() As ObservableCollection(Of PatternInfo)
        Get
            Return _Infos
        End Get
        Set(ByVal value As ObservableCollection(Of PatternInfo))
            ' _Infos is always a collection built by this setter, so clearing it does not touch
            ' the caller's collection.
            If _Infos IsNot Nothing Then
                _Infos.Clear()
                _Infos = Nothing
            End If

            If value IsNot Nothing Then
                ' If OriginInfo is still Nothing, _Infos stays Nothing even when value has items.
                ' With an origin Id of 3 and candidates with Ids 1, 3 and 5, the list becomes 1
                ' and 5.
                If OriginInfo IsNot Nothing Then
                    Dim filtered = value.Where(Function(info) info.Id <> OriginInfo.Id)
                    _Infos = New ObservableCollection(Of PatternInfo)(filtered)
                End If
            End If

            ' Raises the change notification unconditionally, even when the result is Nothing
            ' again.
            Me.RaisePropertyChanged("Infos")
        End Set
    End Property

#End Region

#Region "Command"

#Region "CopyCommand"

    Private _CopyCommand As Livet.Commands.ViewModelCommand
    Public ReadOnly Property CopyCommand() As Livet.Commands.ViewModelCommand
        Get
            If _CopyCommand Is Nothing Then
                _CopyCommand = New Livet.Commands.ViewModelCommand(AddressOf Copy, AddressOf CanCopy)
            End If
            Return _CopyCommand
        End Get
    End Property

    ''' <summary>
    ''' Copy is allowed only when a target is selected and it is not the origin pattern itself.
    ''' </summary>
    Private Function CanCopy() As Boolean
        Return ActiveInfo IsNot Nothing AndAlso
            Not Object.Equals(ActiveInfo, OriginInfo)
    End Function

    Private Sub Copy()
        ' Yes is the default button. Nothing is written unless the user confirms the overwrite.
        If MessageBox.Show(New Window With {.Topmost = True},
                       "コピー先の種別に距離料金が存在する場合、上書きされます。よろしいですか?",
                       "距離料金複写", MessageBoxButton.YesNo, MessageBoxImage.None, MessageBoxResult.Yes) _
           = MessageBoxResult.Yes Then

            Try
                Mouse.OverrideCursor = Cursors.Wait

                ' Writes the prices held in DistancePrices under the selected pattern. If this
                ' throws, the exception leaves the method and HasDistance is not set.
                Global.Belmeren.dss.Business.DistancePrices.Insert(Me.DistancePrices, ActiveInfo)
                MessageBox.Show(New Window With {.Topmost = True}, "コピーしました。", "距離料金複写")
                ' Reached only after Insert returns normally, so the flag reflects a completed
                ' write.
                ActiveInfo.HasDistance = True

            Finally
                ' Restores the normal cursor whether or not the insert throws.
                Mouse.OverrideCursor = Nothing
            End Try
        End If
    End Sub

#End Region

#End Region

#Region "Constructors"

    Public Sub Initialize()

    End Sub

    ''' <summary>
    ''' Outside a running system instance (when SystemInfo has no instance), both properties stay
    ''' Nothing, so Infos is Nothing and CanCopy is false.
    ''' </summary>
    Public Sub New(ByVal originInfo As PatternInfo, ByVal infos As ObservableCollection(Of PatternInfo))
        If Forms2.SystemInfo.HasInstance Then
            Me.OriginInfo = originInfo
            Me.Infos = infos
        End If
    End Sub

#End Region

#Region "Methods"

#Region "Dispose"

    ''' <summary>
    ''' Drops the selection and both collections after the base cleanup. Each assignment goes
    ''' through its property setter, so bindings receive change notifications.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
        If disposing Then
            If ActiveInfo IsNot Nothing Then
                ActiveInfo = Nothing
            End If

            If DistancePrices IsNot Nothing Then
                DistancePrices.Clear()
                DistancePrices = Nothing
            End If

            If Infos IsNot Nothing Then
                Infos.Clear()
                Infos = Nothing
            End If

            If OriginInfo IsNot Nothing Then
                OriginInfo = Nothing
            End If
        End If
    End Sub

#End Region

#End Region

#Region "set title"

    ''' <summary>
    ''' Leaves the title unchanged when no operator info has been supplied.
    ''' </summary>
    Protected Overrides Sub SetTitle()
        If _OperatorInfo IsNot Nothing Then
            Title = String.Format("距離料金複写 - [{0} - {1}]",
                                  _OperatorInfo.DivisionName, _OperatorInfo.OperatorName)
        End If
    End Sub

#End Region

End Class

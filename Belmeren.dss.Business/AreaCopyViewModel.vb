' Drives a dialog that copies area prices from one pattern to another. Setting OriginInfo fills
' Infos with the operator's other patterns. ActiveInfo picks the target from that list, pushes it
' into AreaPrices and re-evaluates CopyCommand. Copy asks for confirmation, then deletes and
' reinserts the AreaPrices rows, so prices already stored for the target are overwritten.
' AreaPrices must be assigned before ActiveInfo changes, because the ActiveInfo setter writes into
' it.
Imports System.Collections.ObjectModel
Imports System.Windows
Imports System.Windows.Input
Imports Livet
Imports Livet.Commands
Imports Livet.Messaging
Imports Livet.Messaging.IO
Imports Belmeren.Mivetia.Windows

''' <summary>
''' 区間料金複写ViewModel
''' </summary>
Public NotInheritable Class AreaCopyViewModel
    Inherits BaseViewModel

#Region "プロパティ"
    Private _ActiveInfo As PatternInfo

    ''' <summary>
    ''' アクティブ情報
    ''' </summary>
    Public Property ActiveInfo As PatternInfo
        <DebuggerNonUserCode()>
        Get
            Return _ActiveInfo
        End Get
        Set
            If Equals(_ActiveInfo, Value) = False Then
                _ActiveInfo = Value
                RaisePropertyChanged("ActiveInfo")

                ' Handing the target to the price list makes its next Delete and Insert act on
                ' that pattern, so _AreaPrices must already be set whenever ActiveInfo changes.
                _AreaPrices.PatternInfo = _ActiveInfo
                ' CanCopy looks only at ActiveInfo, so this is where the command's enabled state
                ' is refreshed.
                CopyCommand.RaiseCanExecuteChanged()
            End If
        End Set
    End Property

    Private _AreaPrices As AreaPrices

    ''' <summary>
    ''' 区間料金リスト
    ''' </summary>
    Public Property AreaPrices As AreaPrices
        <DebuggerNonUserCode()>
        Get
            Return _AreaPrices
        End Get
        Set(value As AreaPrices)
            If Equals(_AreaPrices, value) = False Then
                _AreaPrices = value
                RaisePropertyChanged("AreaPrices")
            End If
        End Set
    End Property

    Private _Infos As New ObservableCollection(Of PatternInfo)

    ''' <summary>
    ''' 情報リスト
    ''' </summary>
    Public Property Infos As ObservableCollection(Of PatternInfo)
        <DebuggerNonUserCode()>
        Get
            Return _Infos
        End Get
        Set
            _Infos = Value
            RaisePropertyChanged("Infos")
        End Set
    End Property

    Private _OriginInfo As PatternInfo

    ''' <summary>
    ''' コピー元
    ''' </summary>
    Public Property OriginInfo As PatternInfo
        <DebuggerNonUserCode()>
        Get
            Return _OriginInfo
        End Get
        Set
            If Equals(_OriginInfo, Value) = False Then
                _OriginInfo = Value
                RaisePropertyChanged("OriginInfo")
                ' Infos is emptied and rebuilt from PatternInfos.Create on every origin change;
                ' setting the origin to Nothing leaves it empty.
                Infos.Clear()
                If _OriginInfo IsNot Nothing Then
                    Dim tempInfos = From p As PatternInfo In PatternInfos.Create(_OperatorInfo, False)
                                    Where p.Id <> _OriginInfo.Id
                    For Each info As PatternInfo In tempInfos
                        Infos.Add(info)
                    Next
                End If
            End If
        End Set
    End Property

    Private _CopyCommand As ViewModelCommand

    ''' <summary>
    ''' 料金を複写する
    ''' </summary>
    Public ReadOnly Property CopyCommand() As ViewModelCommand
        Get
            ' The command is built on first read, and that one instance is reused afterwards.
            If _CopyCommand Is Nothing Then _CopyCommand = New ViewModelCommand(AddressOf Copy, AddressOf CanCopy)
            Return _CopyCommand
        End Get
    End Property

    ''' <summary>
    ''' コピーメソッドが実行できるか
    ''' </summary>
    Private Function CanCopy() As Boolean
        Return ActiveInfo IsNot Nothing
    End Function

    ''' <summary>
    ''' コピーメソッド
    ''' </summary>
    Private Sub Copy()

        ' A temporary topmost window owns the dialog so it appears above other windows. It is
        ' closed as soon as the answer is known.
        Dim owner As New Window With {.Topmost = True}
        Dim Result = MessageBox.Show(owner, "コピー先の種別に区画料金が存在する場合、上書きされます。よろしいですか?", "区間料金複写", MessageBoxButton.YesNo, MessageBoxImage.None, MessageBoxResult.Yes)
        owner.Close()

        If Result <> MessageBoxResult.Yes Then
            Return
        End If

        ' Delete runs before Insert so the target's existing rows are replaced rather than added
        ' to. The success message appears only if both calls return, and Finally restores the
        ' cursor even when one of them throws.
        Try
            Mouse.OverrideCursor = Cursors.Wait

            '削除する
            AreaPrices.Delete()

            'Insertする
            AreaPrices.Insert()
            owner = New Window With {.Topmost = True}
            MessageBox.Show(owner, "コピーしました。", "区間料金複写")
            owner.Close()

        Finally
            Mouse.OverrideCursor = Nothing
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' リソースの開放
    ''' </summary>
    ''' <param name="disposing">マネージリソースの開放するときTrue</param>
    Protected Overrides Sub Dispose(disposing As Boolean)
        MyBase.Dispose(disposing)

        If disposing = False Then
            Return
        End If

        ' ActiveInfo is cleared while AreaPrices is still set, because its setter writes the new
        ' value into _AreaPrices.
        If ActiveInfo IsNot Nothing Then
            ActiveInfo = Nothing
        End If
        If AreaPrices IsNot Nothing Then
            AreaPrices.Clear()
            AreaPrices = Nothing
        End If
        ' OriginInfo is cleared before Infos is set to Nothing. The OriginInfo setter empties
        ' Infos, so the other order would throw.
        If OriginInfo IsNot Nothing Then
            OriginInfo = Nothing
        End If
        If Infos IsNot Nothing Then
            Infos.Clear()
            Infos = Nothing
        End If
    End Sub

    Public Sub Initialize()

    End Sub

    ''' <summary>
    ''' Windowのタイトルデータをセットする
    ''' </summary>
    Protected Overrides Sub SetTitle()
        If _OperatorInfo IsNot Nothing Then
            ' For a division "East" and operator "Sato", the title becomes "区間料金複写 - [East -
            ' Sato]".
            Title = String.Format("区間料金複写 - [{0} - {1}]", _OperatorInfo.DivisionName, _OperatorInfo.OperatorName)
        End If
    End Sub
End Class

' Edits the distance price table of one pattern. The table is a list of per-distance rows
' (Distance 1 to N, IsStep False) plus a separate step row, OtherPrice, that follows them.
' Initialize loads the table through DistancePrices.Create. Changing MaxDistance grows the row
' list at once, or shrinks it after the user confirms, through SetPrices. Update confirms with the
' user, then either deletes the stored data (all rows zero) or stores the rows plus the step row,
' and then reloads everything. Copy hands a copy of the current rows to a DistanceCopyViewModel
' dialog.
Imports System.Collections.ObjectModel
Imports System.Windows
Imports Belmeren.Tools.Presentation
Imports Belmeren.Tools.Utilities
Imports Belmeren.Tools.Win32

Public NotInheritable Class DistanceWindowViewModel
    Inherits Belmeren.Mivetia.Windows.BaseViewModel

#Region "Property"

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

    ''' <summary>
    ''' No code in this class sets HasData except by passing it to DistancePrices.Create in
    ''' InitializePrices. It enables CopyCommand and selects the 登録 or 更新 wording in ExecuteInsert.
    ''' </summary>
    Private _HasData As Boolean
    Public Property HasData() As Boolean
        Get
            Return _HasData
        End Get
        Set(ByVal value As Boolean)
            If _HasData <> value Then
                _HasData = value
                Me.RaisePropertyChanged("HasData")
            End If
        End Set
    End Property

    Private _Infos As ObservableCollection(Of PatternInfo)
    Public Property Infos() As ObservableCollection(Of PatternInfo)
        Get
            Return _Infos
        End Get
        Set(ByVal value As ObservableCollection(Of PatternInfo))
            If Not Object.Equals(_Infos, value) Then
                _Infos = value
                Me.RaisePropertyChanged("Infos")
            End If
        End Set
    End Property

    Private _OtherPrice As DistancePrice
    Public Property OtherPrice() As DistancePrice
        Get
            Return _OtherPrice
        End Get
        Set(ByVal value As DistancePrice)
            If Not Object.Equals(_OtherPrice, value) Then
                _OtherPrice = value
                Me.RaisePropertyChanged("OtherPrice")
            End If
        End Set
    End Property

    Private _PatternInfo As PatternInfo
    Public Property PatternInfo() As PatternInfo
        Get
            Return _PatternInfo
        End Get
        Set(ByVal value As PatternInfo)
            ' Raises a notification even for the same instance, unlike the other setters.
            _PatternInfo = value
            Me.RaisePropertyChanged("PatternInfo")
        End Set
    End Property

    Private _Price As DistancePrice
    Public Property Price() As DistancePrice
        Get
            Return _Price
        End Get
        Set(ByVal value As DistancePrice)
            If Not Object.Equals(_Price, value) Then
                _Price = value
                Me.RaisePropertyChanged("Price")
            End If
        End Set
    End Property

    Private _MaxDistance As Integer
    Public Property MaxDistance() As Integer
        Get
            Return _MaxDistance
        End Get
        Set(ByVal value As Integer)
            ' Resizes only when the value actually changes. For example, going from 5 to 8 appends
            ' Distance 6 to 8, while reloading a 5-row table with MaxDistance already 5 calls
            ' nothing.
            If _MaxDistance <> value Then
                _MaxDistance = value
                Me.RaisePropertyChanged("MaxDistance")
                SetPrices(value)
            End If
        End Set
    End Property

#End Region

#Region "Command"

#Region "ClearCommand"

    Private _ClearCommand As Livet.Commands.ViewModelCommand
    Public ReadOnly Property ClearCommand() As Livet.Commands.ViewModelCommand
        Get
            If _ClearCommand Is Nothing Then
                _ClearCommand = New Livet.Commands.ViewModelCommand(AddressOf Clear)
            End If
            Return _ClearCommand
        End Get
    End Property

    ''' <summary>
    ''' Zeroes every row and resets the step row to a step of 1 at price 0. This requires data to
    ''' have been loaded, because OtherPrice is assigned only in InitializePrices.
    ''' </summary>
    Private Sub Clear()
        For Each p In Me.DistancePrices
            p.Price = 0D
        Next
        OtherPrice.StepUnit = 1
        OtherPrice.Price = 0D
    End Sub

#End Region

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

    Private Function CanCopy() As Boolean
        Return HasData
    End Function

    ''' <summary>
    ''' The dialog receives the origin pattern, the full pattern list and the rows plus the step
    ''' row, passed through CommonModule.DeepCopy rather than as the live collection.
    ''' </summary>
    Private Sub Copy()
        Dim vm = New DistanceCopyViewModel(Me.PatternInfo, Infos)
        vm.OperatorInfo = OperatorInfo
        vm.DistancePrices = CommonModule.DeepCopy(GetPrices())

        ' The view must handle a transition message keyed "CopyCommand" for the copy window to
        ' open.
        Dim msg As New Livet.Messaging.TransitionMessage(vm, "CopyCommand")
        Me.Messenger.Raise(msg)
    End Sub

#End Region

#Region "UpdateCommand"

    Private _UpdateCommand As Livet.Commands.ViewModelCommand
    Public ReadOnly Property UpdateCommand() As Livet.Commands.ViewModelCommand
        Get
            If _UpdateCommand Is Nothing Then
                _UpdateCommand = New Livet.Commands.ViewModelCommand(AddressOf Update, AddressOf CanUpdate)
            End If
            Return _UpdateCommand
        End Get
    End Property

    Private Function CanUpdate() As Boolean
        Return True
    End Function

    Private Sub Update()
        ExecuteInsert()
    End Sub

#End Region

#End Region

#Region "Constructors"

    ''' <summary>
    ''' Loading is kept out of the constructor so that PatternInfo is already set when
    ''' InitializePrices reads its Id.
    ''' </summary>
    Public Sub Initialize()
        If Forms2.SystemInfo.HasInstance Then
            InitializePrices()
        End If
    End Sub

    Public Sub New(ByVal info As PatternInfo)
        If Forms2.SystemInfo.HasInstance Then
            Me.PatternInfo = info
        End If
    End Sub

#End Region

#Region "Methods"

#Region "set title"
    ''' <summary>
    ''' ウインドウのタイトルを設定します。
    ''' </summary>
    Protected Overrides Sub SetTitle()
        If _OperatorInfo IsNot Nothing Then
            Me.Title = String.Format("距離料金登録 - [{0} - {1}]", _OperatorInfo.DivisionName, _OperatorInfo.OperatorName)
        End If
    End Sub
#End Region

#Region "AddPrices"

    ''' <summary>
    ''' <see cref="DistancePrices"/>に要素を追加します。
    ''' </summary>
    ''' <param name="count">追加後の項目数。</param>
    Private Sub AddPrices(ByVal count As Integer)
        ' New rows continue numbering from the current count, so going from 3 rows to count 5 adds
        ' Distance 4 and 5 at price 0. A count at or below the current size adds nothing.
        Dim start = Me.DistancePrices.Count()
        For index = start To count - 1
            Me.DistancePrices.Add(New DistancePrice With
                                    {.Distance = index + 1,
                                    .IsStep = False,
                                    .Price = 0D})
        Next
    End Sub

#End Region

#Region "ExecuteInsert"

    Private Sub ExecuteInsert()
        Dim updateText As String = "登録"
        If HasData Then
            updateText = "更新"
        End If

        ' SHMessageBoxCheck can be suppressed by the user under the given key. Any result other
        ' than No or Cancel proceeds, including the default value passed here.
        Dim result = NativeMethods.SHMessageBoxCheck(
            WindowHelper.GetCurrentWindowHandle(),
            $"この内容で{updateText}します。よろしいですか？",
            $"距離料金{updateText}",
            NativeMethods.MessageBoxType.MB_YESNO,
            0,
            "Belmeren.dss.Business.DistanceWindowViewModel.ExecuteInsert01")

        If result <> NativeMethods.MessageBoxReturnValue.No AndAlso
            result <> NativeMethods.MessageBoxReturnValue.Cancel Then

            ' The step row is not counted. For example, 3 rows all at 0 with a step price of 100
            ' still deletes the stored data instead of inserting it.
            Dim zeroPriceCount = Me.DistancePrices.Where(Function(p) p.Price = 0D).Count
            If Me.DistancePrices.Count = zeroPriceCount Then
                Global.Belmeren.dss.Business.DistancePrices.Delete(Me.PatternInfo) '上書き後に引数がかならずnullになるため、Patternが変わっていない
            Else
                Global.Belmeren.dss.Business.DistancePrices.Insert(GetPrices(), Me.PatternInfo) '上書き後に引数がかならずnullになるため、Patternが変わっていない
            End If

            ' Reloads from storage so that HasData, the rows and the step row match what was just
            ' written.
            InitializePrices()

            '紐付変更の場合はPatternを新規作成しないと動かないため
            Me.PatternInfo = Global.Belmeren.dss.Business.PatternInfo.Create(Me.PatternInfo.Id)

            NativeMethods.SHMessageBoxCheck(
                WindowHelper.GetCurrentWindowHandle(),
                $"データは正常に{updateText}されました。",
                $"距離料金{updateText}",
                NativeMethods.MessageBoxType.MB_OK,
                0,
                "Belmeren.dss.Business.DistanceWindowViewModel.ExecuteInsert02")
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Builds a new collection over the same row objects and appends OtherPrice, numbered after the
    ''' last row. For rows 1 to 5 it gets Distance 6. OtherPrice itself is modified, and at least
    ''' one row must exist because Last throws on an empty collection.
    ''' </summary>
    Private Function GetPrices() As ObservableCollection(Of DistancePrice)
        Dim prices = New ObservableCollection(Of DistancePrice)(Me.DistancePrices)

        OtherPrice.Distance = prices.Last.Distance + 1
        prices.Add(OtherPrice)

        Return prices
    End Function

#End Region

#Region "InitializePrices"

    Private Sub InitializePrices()
        Dim priceCollection = Global.Belmeren.dss.Business.DistancePrices.Create(Me.PatternInfo.Id, HasData) 'OtherPriceを含んでる
        If priceCollection.Any Then
            ' Only non-step rows become editable rows. Price points at the first of them.
            Me.DistancePrices = New ObservableCollection(Of DistancePrice)(priceCollection.Where(Function(p) p.IsStep = False))
            Price = Me.DistancePrices(0)

            ' The last loaded element becomes the step row, with IsStep forced to True.
            OtherPrice = CommonModule.DeepCopy(priceCollection.Last)
            OtherPrice.IsStep = True

            ' If this changes MaxDistance, SetPrices runs with a count equal to the list size. It
            ' then adds or removes nothing and only sets OtherPrice.Distance to that count.
            MaxDistance = Me.DistancePrices.Count
        End If
        ' Re-evaluates CopyCommand because HasData may differ after loading. When Create returns
        ' nothing, the previous rows and step row are kept.
        CopyCommand.RaiseCanExecuteChanged()
    End Sub

#End Region

#Region "RemovePrices"

    ''' <summary>
    ''' <see cref="DistancePrices"/>の要素を削除します。
    ''' </summary>
    ''' <param name="count">削除した後の項目数。</param>
    Private Sub RemovePrices(ByVal count As Integer)
        ' Removes from the end down to index count. With 5 rows and count 3, it removes indexes 4
        ' and 3 and leaves Distance 1 to 3.
        For index = Me.DistancePrices.Count - 1 To count Step -1
            Me.DistancePrices.RemoveAt(index)
        Next
    End Sub

#End Region

#Region "SetPrices"

    ''' <summary>
    ''' サイズ変更を行います。
    ''' </summary>
    ''' <param name="count"></param>
    Private Sub SetPrices(ByVal count As Integer)
        ' Creates an empty list when MaxDistance is set before any rows were loaded.
        If Me.DistancePrices Is Nothing Then
            Me.DistancePrices = New ObservableCollection(Of DistancePrice)
        End If

        If count > Me.DistancePrices.Count Then
            AddPrices(count)
        ElseIf count < Me.DistancePrices.Count Then
            Dim text As String = count.ToString() & " を超す項目は削除されます。よろしいですか?"
            Dim owner As New Window With {.Topmost = True}
            Dim answer = MessageBox.Show(owner, text,
                                    "距離料金", MessageBoxButton.YesNo,
                                    MessageBoxImage.Exclamation)
            owner.Close()
            If answer = MessageBoxResult.No Then
                ' On No, the backing field is restored directly rather than through the setter, so
                ' SetPrices is not re-entered. The bound input shows the old count again.
                _MaxDistance = Me.DistancePrices.Count
                Me.RaisePropertyChanged("MaxDistance")
                Exit Sub
            End If
            RemovePrices(count)
        End If

        ' GetPrices later overwrites this with the last row's Distance plus one before saving.
        OtherPrice.Distance = count
    End Sub

#End Region

End Class

''' <summary>
''' 伝票一覧ビューモデル
''' </summary>
Public NotInheritable Class ListManager(Of T)
    Inherits Livet.ViewModel


#Region "プロパティ"
    ''' <summary>
    ''' Backing field for Current; it is compared with Object.Equals, so assigning the element
    ''' already selected raises no notifications.
    ''' </summary>
    Private _Current As T
    ''' <summary>
    ''' 選択中の要素を取得または設定します。
    ''' </summary>
    Public Property Current() As T
        Get
            Return _Current
        End Get
        Set(ByVal value As T)
            If Not Object.Equals(_Current, value) Then
                _Current = value

                ' Page is recomputed only for a non-null element, so clearing the selection leaves
                ' the previous page text in place. IndexOf is zero-based, hence the +1: the third
                ' of five items gives "03 / 05", and an element not found in FilteredInOrders
                ' gives "00 / 05".
                If Not _Current Is Nothing Then
                    Me.Page = String.Format("{0:D2} / {1:D2}", Me.FilteredInOrders.IndexOf(_Current) + 1, Me.FilteredInOrders.Count)
                End If

                Me.RaisePropertyChanged("Current")

                '実行可否を強制的に再評価させる
                Me.NextCommand.RaiseCanExecuteChanged()
                Me.PreviewCommand.RaiseCanExecuteChanged()
            End If
        End Set
    End Property
    ''' <summary>
    ''' The list the navigation commands walk through. Its setter raises no PropertyChanged and
    ''' recomputes neither Page nor command state, so those refresh only on the next change of
    ''' Current.
    ''' </summary>
    Private _FilteredInOrders As System.Collections.ObjectModel.ObservableCollection(Of T)
    Public Property FilteredInOrders() As System.Collections.ObjectModel.ObservableCollection(Of T)
        Get
            Return _FilteredInOrders
        End Get
        Set(ByVal value As System.Collections.ObjectModel.ObservableCollection(Of T))
            _FilteredInOrders = value
        End Set
    End Property
    Private _OriginOrders As System.Collections.ObjectModel.ObservableCollection(Of T)
    Public Property OriginOrders() As System.Collections.ObjectModel.ObservableCollection(Of T)
        Get
            Return _OriginOrders
        End Get
        Set(ByVal value As System.Collections.ObjectModel.ObservableCollection(Of T))
            _OriginOrders = value
        End Set
    End Property
    Private _Page As String
    Public Property Page() As String
        Get
            Return _Page
        End Get
        Set(ByVal value As String)
            If Not Object.Equals(_Page, value) Then
                _Page = value
                Me.RaisePropertyChanged("Page")
            End If
        End Set
    End Property
#End Region

#Region "次へ"
    Private _NextCommand As Livet.Commands.ViewModelCommand
    Public ReadOnly Property NextCommand() As Livet.Commands.ViewModelCommand
        Get
            If _NextCommand Is Nothing Then
                _NextCommand = New Livet.Commands.ViewModelCommand(AddressOf MoveNext, AddressOf CanNext)
            End If
            Return _NextCommand
        End Get
    End Property

    ''' <summary>
    ''' Enabled while Current has a successor in FilteredInOrders. IndexOf returns -1 for an element
    ''' not in the list, so a Current outside a non-empty list also enables the command, and
    ''' MoveNext then jumps to the first item.
    ''' </summary>
    Private Function CanNext() As Boolean

        If Me.FilteredInOrders Is Nothing Then
            Return False
        End If

        If Me.Current Is Nothing Then
            Return False
        End If

        Return Me.FilteredInOrders.IndexOf(Me.Current) < Me.FilteredInOrders.Count - 1
    End Function

    ''' <summary>
    ''' Advances Current by one element through the property setter. For example, moving from index
    ''' 3 to index 4 of five sets Page to "05 / 05" and disables NextCommand.
    ''' </summary>
    Private Sub MoveNext()

        If Me.Current IsNot Nothing AndAlso Me.FilteredInOrders IsNot Nothing Then
            Dim currentIndex As Int32 = Me.FilteredInOrders.IndexOf(Me.Current)
            If currentIndex < Me.FilteredInOrders.Count - 1 Then
                Me.Current = Me.FilteredInOrders.Item(currentIndex + 1)
            End If

            ' 実行可否を強制的に再評価させる
            Me.NextCommand.RaiseCanExecuteChanged()
        End If

    End Sub

#End Region

#Region "前へ"
    Private _PreviewCommand As Livet.Commands.ViewModelCommand
    Public ReadOnly Property PreviewCommand() As Livet.Commands.ViewModelCommand
        Get
            If _PreviewCommand Is Nothing Then
                _PreviewCommand = New Livet.Commands.ViewModelCommand(AddressOf MovePreview, AddressOf CanPreview)
            End If
            Return _PreviewCommand
        End Get
    End Property

    ''' <summary>
    ''' Enabled only when Current is at index 1 or later; the first element (0) and an element not
    ''' in the list (-1) both disable it.
    ''' </summary>
    Private Function CanPreview() As Boolean

        If Me.FilteredInOrders Is Nothing Then
            Return False
        End If

        If Me.Current Is Nothing Then
            Return False
        End If

        Dim currentIndex As Int32 = Me.FilteredInOrders.IndexOf(Me.Current)
        Return 0 < currentIndex
    End Function

    ''' <summary>
    ''' Steps Current back one element through the property setter, which updates Page and
    ''' re-queries both commands. The explicit raise below also runs when nothing moved.
    ''' </summary>
    Private Sub MovePreview()

        If Me.Current IsNot Nothing AndAlso Me.FilteredInOrders IsNot Nothing Then
            Dim currentIndex As Int32 = Me.FilteredInOrders.IndexOf(Me.Current)
            If currentIndex > 0 Then
                Me.Current = Me.FilteredInOrders.Item(currentIndex - 1)
            End If

            ' 実行可否を強制的に再評価させる
            Me.PreviewCommand.RaiseCanExecuteChanged()
        End If

    End Sub

#End Region

End Class

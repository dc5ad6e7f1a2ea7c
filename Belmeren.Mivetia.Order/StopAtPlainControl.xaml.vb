''' <summary>
''' A WPF control that holds a stop-at list in a view model taken from its DataContext and forwards
''' its button click to callers. Setting Table wraps the given DataTable in a new DataView that
''' copies the table's default-view filter, sort and row state filter, and the getter reads the
''' table back from that view. EventLock suppresses both ButtonShowClicked and CountChanged. Setting
''' Table at run time, Clear and GetAddressList all depend on a StopAtPlainControlViewModel
''' DataContext having arrived first, because that is the only place _viewModel is assigned.
''' </summary>
Public NotInheritable Class StopAtPlainControl

#Region "イベント定義"
    ''' <summary>表示ボタンがクリックされたことを通知するイベント</summary>
    Public Event ButtonShowClicked(sender As Object, e As System.Windows.RoutedEventArgs)

    ''' <summary>
    ''' Changedイベント
    ''' </summary>
    Public Event CountChanged(sender As Object, e As System.Windows.RoutedEventArgs)

#End Region


#Region "プロパティ"
    Dim _isLockEvent As Boolean
    ''' <summary>
    ''' When True, neither event is raised, but a new table is still stored.
    ''' </summary>
    Public Property EventLock() As Boolean
        <System.Diagnostics.DebuggerNonUserCode()>
        Get
            Return _isLockEvent
        End Get
        Set(value As Boolean)
            _isLockEvent = value
        End Set
    End Property

    Public Property Table() As DataTable
        Get
            ' Returns Nothing until a table has been set.
            Return If(_viewModel.StopAtList Is Nothing, Nothing, _viewModel.StopAtList.Table)
        End Get
        Set(value As DataTable)
            ' In the designer the value is dropped, so no view model is needed there.
            If Not System.ComponentModel.DesignerProperties.GetIsInDesignMode(Me) Then       'コントロールのデザインモードではなく実行のとき
                SetData(value)
            End If
        End Set
    End Property
#End Region

    '表示ボタンclick
    Private Sub buttonStoAt_Click(sender As Object, e As System.Windows.RoutedEventArgs)
        If Not _isLockEvent Then
            RaiseEvent ButtonShowClicked(Me, e)
        End If
    End Sub

    'DataCountextイベントでビューモデルを取得
    Private _viewModel As StopAtPlainControlViewModel
    Private Sub OnDataContextChanged(sender As Object, e As DependencyPropertyChangedEventArgs)
        ' A DataContext of any other type leaves the previously captured view model in place.
        If Not System.ComponentModel.DesignerProperties.GetIsInDesignMode(Me) AndAlso TypeOf Me.DataContext Is StopAtPlainControlViewModel Then
            _viewModel = DirectCast(Me.DataContext, StopAtPlainControlViewModel)
        End If
    End Sub

    Public Sub Clear()
        ' Requires a view model to have been captured from the DataContext first.
        _viewModel.Clear()
    End Sub

    Public Function GetAddressList() As IEnumerable(Of String)
        Return _viewModel.GetAddressList()
    End Function

#Region "内部メソッド"
    ''' <summary>
    ''' セットデータ
    ''' </summary>
    Private Sub SetData(ByVal source As DataTable)
        ' A Nothing table is ignored, so the previous view stays and no event fires.
        If source IsNot Nothing Then
            ' The view model keeps its own view of the table, and the Table getter reads the table
            ' back from it.
            _viewModel.StopAtList = New DataView(source, source.DefaultView.RowFilter, source.DefaultView.Sort, source.DefaultView.RowStateFilter)
            ' Raised for every non-Nothing table, even if the row count is the same.
            If Not _isLockEvent Then
                RaiseEvent CountChanged(Me, New System.Windows.RoutedEventArgs)
            End If
        End If
    End Sub

#End Region



End Class

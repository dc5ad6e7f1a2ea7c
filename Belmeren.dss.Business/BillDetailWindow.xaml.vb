' Code-behind for a bill detail window that shows two XamDataGrid grids and a tab control, with
' all data held by a BillDetailViewModel taken from the DataContext set in XAML. The constructor
' clears any overridden mouse cursor, makes the first grid the view model's DataPresenter and
' registers weak event listeners, which are all collected in one composite disposable. Changing
' tabs points DataPresenter at the grid that is shown. When a summary result changes, or the view
' model raises DiscountPrice, the footer summary formats and tooltips are rewritten from the view
' model's Footer strings. Closing the window disposes the composite, which removes every listener.
Imports Infragistics
Imports Infragistics.Windows.DataPresenter
Imports Livet.EventListeners.WeakEvents
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports Belmeren.dss.Forms2
Imports Belmeren.Tools.Presentation

Public Class BillDetailWindow : Inherits System.Windows.Window    ' = BillDetailWindow =

#Region " Var's "
    ''' <summary>
    ''' Holds every listener registered in AddListeners and is disposed in OnWindowClosed, so it has
    ''' to exist before any of those handlers can run.
    ''' </summary>
    Private _compositeDisposable As Livet.LivetCompositeDisposable
    ''' <summary>
    ''' Read from DataContext right after InitializeComponent, so the XAML must supply a
    ''' BillDetailViewModel; any other type makes DirectCast throw, and Nothing makes the next line
    ''' throw NullReferenceException.
    ''' </summary>
    Private ReadOnly _viewModel As BillDetailViewModel
#End Region

#Region " Construct "
    ' BillDetailWindow 
    Public Sub New()
        InitializeComponent()
        ' マウスカーソルを初期化
        Mouse.OverrideCursor = Nothing
        ' ViewModel をセット
        _viewModel = DirectCast(DataContext, BillDetailViewModel)
        ' XamDataGrid1 is the starting presenter until OnSelectionChanged replaces it with the
        ' grid on the selected tab.
        _viewModel.DataPresenter = XamDataGrid1
        ' Runs only after _viewModel is assigned, because the PropertyChanged subscription in
        ' AddListeners dereferences it.
        AddListeners()
    End Sub
#End Region

#Region " Properties "

    ' Account
    Public Property Account As Customer
        Get
            ' The window keeps no copy of its own, so reading a property returns the view model's
            ' current value even if the view model changed it.
            Return _viewModel.Account
        End Get
        Set(ByVal value As Customer)
            ' The view model's setter runs only when Equals reports a different value, so
            ' assigning the same value again does not reach the view model.
            If Not Equals(_viewModel.Account, value) Then
                _viewModel.Account = value
            End If
        End Set
    End Property

    ' Bills
    Public Property Bills As ObjectModel.ObservableCollection(Of Bill)
        Get
            Return _viewModel.Bills
        End Get
        Set(ByVal value As ObjectModel.ObservableCollection(Of Bill))
            ' ObservableCollection does not override Equals, so this compares references: a new
            ' collection holding the same bills still replaces the old one.
            If Not Equals(_viewModel.Bills, value) Then
                _viewModel.Bills = value
            End If
        End Set
    End Property
    ' OperatorInfo
    Public Property OperatorInfo As OperatorInfo
        Get
            Return _viewModel.OperatorInfo
        End Get
        Set(ByVal value As OperatorInfo)
            If Not Equals(_viewModel.OperatorInfo, value) Then
                _viewModel.OperatorInfo = value
            End If
        End Set
    End Property

    ' Order
    Public Property Order As Order
        Get
            Return _viewModel.Order
        End Get
        Set(ByVal value As Order)
            If Not Equals(_viewModel.Order, value) Then
                _viewModel.Order = value
            End If
        End Set
    End Property

#End Region

#Region " EventHooks "

    ''' <summary>
    ''' 値引額フィールドが変更された場合に発生します
    ''' </summary>
    Private Sub OnDiscountPriceChanged(ByVal sender As Object, ByVal e As PropertyChangedEventArgs)
        ' The view model's other property changes are ignored, so the footers are reapplied when
        ' DiscountPrice is raised, not when the Footer properties themselves change.
        If e.PropertyName = "DiscountPrice" Then

            ' Only the first field layout of each grid is updated, and a grid with no field
            ' layouts would throw on index 0.
            Dim definitions As SummaryDefinitionCollection = XamDataGrid1.FieldLayouts(0).SummaryDefinitions

            For Each summary As SummaryDefinition In definitions
                ' This uses the same mapping as OnSummaryResultChanged, but it matches on each
                ' definition's SourceFieldName. That way both grids are refreshed even if none of
                ' their summaries recalculated.
                Select Case summary.SourceFieldName
                    Case "PriceTypes"
                        ' タイプのときは項目名サマリー
                        summary.StringFormat = _viewModel.FooterPriceTypes
                        summary.ToolTip = _viewModel.FooterPriceTypes
                    Case "Prices"
                        summary.StringFormat = _viewModel.FooterPrices
                        summary.ToolTip = _viewModel.FooterPrices
                    Case "Note"
                        summary.StringFormat = _viewModel.FooterNotes
                        summary.ToolTip = _viewModel.FooterNotes
                        ' An empty notes footer becomes a single-space format while the tooltip
                        ' keeps the empty value; for example, FooterNotes = "" gives StringFormat
                        ' " " and ToolTip "".
                        If String.IsNullOrEmpty(_viewModel.FooterNotes) Then
                            summary.StringFormat = " "
                        End If
                End Select

            Next

            ' Repeats the same updates on the second grid so both tabs end up with the same footer
            ' text.
            definitions = XamDataGrid2.FieldLayouts(0).SummaryDefinitions

            For Each summary As SummaryDefinition In definitions
                Select Case summary.SourceFieldName
                    Case "PriceTypes"
                        ' タイプのときは項目名サマリー
                        summary.StringFormat = _viewModel.FooterPriceTypes
                        summary.ToolTip = _viewModel.FooterPriceTypes
                    Case "Prices"
                        ' 値のときは合計金額サマリ
                        summary.StringFormat = _viewModel.FooterPrices
                        summary.ToolTip = _viewModel.FooterPrices
                    Case "Note"
                        ' 備考のときは適用数サマリー
                        summary.StringFormat = _viewModel.FooterNotes
                        summary.ToolTip = _viewModel.FooterNotes
                        If String.IsNullOrEmpty(_viewModel.FooterNotes) Then
                            summary.StringFormat = " "
                        End If
                End Select

            Next
        End If
    End Sub

    ''' <summary>
    ''' 読み込まれたが発生します
    ''' </summary>
    ''' <param name="sender">* イベントの発生元</param>
    ''' <param name="e">* イベントの状態を含むオブジェクト</param>
    Private Sub OnLoaded(sender As Object, e As RoutedEventArgs)
        ' 縦のスクロールバーを常時表示にする
        SetVerticalScrollBarVisibility(XamDataGrid1)
        ' Called from Loaded rather than the constructor because the ScrollViewer sits in the
        ' grid's template, and FindChild can only reach it once the visual tree is built.
        SetVerticalScrollBarVisibility(XamDataGrid2)
    End Sub

    ''' <summary>
    ''' 選択された項目が変更されたときに発生します
    ''' </summary>
    ''' <param name="sender">* イベントの発生元</param>
    ''' <param name="e">* イベントの状態を含むオブジェクト</param>
    Private Sub OnSelectionChanged(ByVal sender As Object, ByVal e As SelectionChangedEventArgs)
        ' 選択された項目に応じてデータプレゼンターを決定する
        Dim tmpXamDataGrid As XamDataGrid = DirectCast(DirectCast(sender, TabControl).SelectedContent, XamDataGrid)
        ' データグリッドがあるときのみ行う
        If tmpXamDataGrid IsNot Nothing Then
            ' The Nothing check covers a selection with no content; in that case the previous
            ' presenter stays in place.
            _viewModel.DataPresenter = tmpXamDataGrid
        End If
    End Sub

    ''' <summary>
    ''' 合計行のサマリー結果が変更されたときに発生します
    ''' </summary>
    ''' <param name="sender">* イベントの発生元</param>
    ''' <param name="e">* イベントの状態を含むオブジェクト</param>
    Private Sub OnSummaryResultChanged(ByVal sender As Object, ByVal e As Events.SummaryResultChangedEventArgs)
        ' サマリー項目を取得
        Dim summary As SummaryDefinition = e.SummaryResult.SummaryDefinition
        ' サマリー対象項目名を取得
        Dim fieldName As String = DirectCast(e.SummaryResult.SourceField, FieldItem).Name

        ' The field name comes from the result that changed, so only that summary definition in
        ' the grid that raised the event is updated; for example, a recalculated Prices total gets
        ' FooterPrices as its StringFormat and ToolTip.
        Select Case fieldName
            Case "PriceTypes"
                ' タイプのときは項目名サマリー
                summary.StringFormat = _viewModel.FooterPriceTypes
                summary.ToolTip = _viewModel.FooterPriceTypes
            Case "Prices"
                ' 値のときは合計金額サマリ
                summary.StringFormat = _viewModel.FooterPrices
                summary.ToolTip = _viewModel.FooterPrices
            Case "Note"
                ' 備考のときは適用数サマリー
                summary.StringFormat = _viewModel.FooterNotes
                summary.ToolTip = _viewModel.FooterNotes
                If String.IsNullOrEmpty(_viewModel.FooterNotes) Then
                    summary.StringFormat = " "
                End If
        End Select
    End Sub

    ''' <summary>
    ''' ウィンドウが閉じられたときに発生します
    ''' </summary>
    ''' <param name="sender">* イベントの発生元</param>
    ''' <param name="e">* イベントの状態を含むオブジェクト</param>
    Private Sub OnWindowClosed(ByVal sender As Object, ByVal e As EventArgs)
        ' Removes every handler added in AddListeners, including this one, so the view model's
        ' PropertyChanged no longer refers back to this window.
        _compositeDisposable.Dispose()
    End Sub

#End Region

#Region " Methods "

    ''' <summary>
    ''' イベントをサブスクライブします
    ''' </summary>
    Private Sub AddListeners()

        ' Each listener is given a converter, an add action, a remove action and the handler. The
        ' add and remove lambdas ignore the converted handler h and attach or detach the window's
        ' own method directly, so the same method is added on creation and removed on dispose.
        _compositeDisposable = New Livet.LivetCompositeDisposable
        _compositeDisposable.Add(New LivetWeakEventListener(Of EventHandler, SelectionChangedEventArgs)(
                                 Function(h) New EventHandler(Sub(s, args) h(s, DirectCast(args, SelectionChangedEventArgs))),
                                 Sub(h)
                                     AddHandler tabControl1.SelectionChanged, AddressOf OnSelectionChanged
                                 End Sub,
                                 Sub(h)
                                     RemoveHandler tabControl1.SelectionChanged, AddressOf OnSelectionChanged
                                 End Sub,
                                 AddressOf OnSelectionChanged))

        ' Both grids share OnSummaryResultChanged, registered once per grid, so either grid's
        ' recalculation reaches the same handler.
        _compositeDisposable.Add(New LivetWeakEventListener(Of EventHandler, Events.SummaryResultChangedEventArgs)(
                                 Function(h) New EventHandler(Sub(s, args) h(s, DirectCast(args, Events.SummaryResultChangedEventArgs))),
                                 Sub(h)
                                     AddHandler XamDataGrid1.SummaryResultChanged, AddressOf OnSummaryResultChanged
                                 End Sub,
                                 Sub(h)
                                     RemoveHandler XamDataGrid1.SummaryResultChanged, AddressOf OnSummaryResultChanged
                                 End Sub,
                                 AddressOf OnSummaryResultChanged))

        _compositeDisposable.Add(New LivetWeakEventListener(Of EventHandler, Events.SummaryResultChangedEventArgs)(
                                 Function(h) New EventHandler(Sub(s, args) h(s, DirectCast(args, Events.SummaryResultChangedEventArgs))),
                                 Sub(h)
                                     AddHandler XamDataGrid2.SummaryResultChanged, AddressOf OnSummaryResultChanged
                                 End Sub,
                                 Sub(h)
                                     RemoveHandler XamDataGrid2.SummaryResultChanged, AddressOf OnSummaryResultChanged
                                 End Sub,
                                 AddressOf OnSummaryResultChanged))

        _compositeDisposable.Add(New LivetWeakEventListener(Of EventHandler, System.EventArgs)(
                                 Function(h) New EventHandler(Sub(s, args) h(s, args)),
                                 Sub(h)
                                     ' This subscription lives in the composite it triggers, so
                                     ' OnWindowClosed detaches its own handler while running.
                                     AddHandler Closed, AddressOf OnWindowClosed
                                 End Sub,
                                 Sub(h)
                                     RemoveHandler Closed, AddressOf OnWindowClosed
                                 End Sub,
                                 AddressOf OnWindowClosed))
        _compositeDisposable.Add(New LivetWeakEventListener(Of EventHandler, RoutedEventArgs)(
                                 Function(h) New EventHandler(Sub(s, args) h(s, DirectCast(args, RoutedEventArgs))),
                                 Sub(h)
                                     ' Loaded is where the grids' templates become reachable for
                                     ' the scroll bar change.
                                     AddHandler Me.Loaded, AddressOf OnLoaded
                                 End Sub,
                                 Sub(h)
                                     RemoveHandler Me.Loaded, AddressOf OnLoaded
                                 End Sub,
                                 AddressOf OnLoaded))

        ' Despite its name, OnDiscountPriceChanged receives every PropertyChanged the view model
        ' raises and filters by property name itself.
        _compositeDisposable.Add(New LivetWeakEventListener(Of EventHandler, PropertyChangedEventArgs)(
                                 Function(h) New EventHandler(Sub(s, args) h(s, DirectCast(args, PropertyChangedEventArgs))),
                                 Sub(h)
                                     AddHandler _viewModel.PropertyChanged, AddressOf OnDiscountPriceChanged
                                 End Sub,
                                 Sub(h)
                                     RemoveHandler _viewModel.PropertyChanged, AddressOf OnDiscountPriceChanged
                                 End Sub,
                                 AddressOf OnDiscountPriceChanged))

    End Sub

    ''' <summary>
    ''' 指定された XamDataGrid の縦のスクロールバーを常時表示にします
    ''' </summary>
    ''' <param name="xamDataGrid">* 縦のスクロールバーを常時表示にする対象の XamDataGrid</param>
    Private Sub SetVerticalScrollBarVisibility(ByVal xamDataGrid As XamDataGrid)
        ' スクロールビューアを取得
        Dim objScrollViewer As DependencyObject = UIChildFinder.FindChild(xamDataGrid, GetType(ScrollViewer), "")
        ' スクロールビューアがある場合は
        If objScrollViewer IsNot Nothing Then
            ' スクロールビューアにキャストし
            Dim uiScrollViewer As ScrollViewer = TryCast(objScrollViewer, ScrollViewer)
            ' スクロールビューアがある場合は
            If uiScrollViewer IsNot Nothing Then
                ' 縦のスクロールバーを常時表示にする
                uiScrollViewer.VerticalScrollBarVisibility = ScrollBarVisibility.Visible
            End If
        End If
    End Sub

#End Region

End Class

' Hosts a grid of stop rows from a DataTable: add, change and delete buttons pass work to a
' StopAtControlViewModel, and rows can be reordered by dragging. Assigning DataContext in the
' constructor raises DataContextChanged, which stores the view model in _viewModel and wires the
' edit command. Every later member relies on that. Dragging takes three handlers in turn:
' mouse-down records the dragged row, mouse-move shows a popup and selects the row under the
' pointer, and mouse-up moves the row, renumbers and commits. The host hears about results through
' the Closed, DataTableChanged and Searched events.
Imports System.ComponentModel
Imports System.Data
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Controls.Primitives
Imports System.Windows.Input

Imports Belmeren.dss.Forms2
Imports Belmeren.Tools.Presentation

''' <summary>
''' Interaction ロジック for StopAtControl.xaml
''' </summary>

Public NotInheritable Class StopAtControl
	Inherits System.Windows.Controls.UserControl
       ''' <summary>
       ''' True from a mouse-down on a row that is not being edited until ResetDragDrop runs; the
       ''' move and up handlers do nothing while it is False.
       ''' </summary>
       Private _isDragging As Boolean
	''' <summary>
	''' True while a grid cell edit is in progress, so a mouse-up during editing does not reorder
	''' rows.
	''' </summary>
	Private _isEditing As Boolean
       ''' <summary>
       ''' Captured at mouse-down so the popup shows the dragged row's text even after the selection
       ''' moves.
       ''' </summary>
       Private _popupNameText As String = ""
	Private _popupAddressText As String = ""
       ''' <summary>
       ''' Set only in OnDataContextChanged; members that dereference it without a check need
       ''' DataContext to have been assigned first.
       ''' </summary>
       Private _viewModel As StopAtControlViewModel

       Public Sub New(operatorInfo As OperatorInfo)
           InitializeComponent()

           ' InitializeComponent must run first, because the DataContextChanged handler this
           ' assignment triggers adds a binding to gridStopAt.
           Me.DataContext = New StopAtControlViewModel(operatorInfo)
       End Sub

       Public Property ClientViewModel As CustomerViewModel
           Get
               ' The null-conditional lets OnDataContextChanged read this before _viewModel
               ' exists; on the first change it returns Nothing.
               Return _viewModel?.ClientViewModel
           End Get
           Set
               _viewModel.ClientViewModel = Value
           End Set
       End Property

       ''' <summary>
       ''' Registered without metadata, so the row being dragged defaults to Nothing.
       ''' </summary>
       Public Shared ReadOnly DraggedItemProperty As DependencyProperty = DependencyProperty.Register(
		"DraggedItem",
		GetType(DataRowView),
		GetType(StopAtControl))

	Public Property DraggedItem As DataRowView
		Get
			Return GetValue(DraggedItemProperty)
		End Get
		Set
			SetValue(DraggedItemProperty, Value)
		End Set
	End Property

       Public Property OrderId() As Integer
           Get
               Return _viewModel.OrderId
           End Get
           Set(ByVal value As Integer)
               _viewModel.OrderId = value
           End Set
       End Property

       Public Property Table As DataTable
           Get
               ' Returns Nothing until the grid has an items source, even if the view model
               ' already holds a list.
               If gridStopAt.ItemsSource Is Nothing Then Return Nothing
               Return _viewModel.StopAtList.Table
           End Get
           Set
               ' In the designer, or when given Nothing, the current list is kept.
               If DesignerProperties.GetIsInDesignMode(Me) = True Then Return
               If Value Is Nothing Then Return

               ' The grid works on the table's DefaultView, not on the table itself.
               _viewModel.StopAtList = Value.DefaultView
           End Set
       End Property

       Private Sub buttonAdd_Click(ByVal sender As System.Object,
                                   ByVal e As System.Windows.RoutedEventArgs) Handles buttonAdd.Click
           AddCustomer()
       End Sub

       Private Sub buttonChange_Click(ByVal sender As System.Object,
                                      ByVal e As System.Windows.RoutedEventArgs) Handles buttonChange.Click
           EditCustomer()
       End Sub

	Private Sub buttonClose_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles buttonClose.Click
		' The control is only hidden, not removed, so the host can show it again after Closed.
		customerStopAt.ViewModel.Clear()
		Me.Visibility = System.Windows.Visibility.Hidden
		RaiseEvent Closed(Me, e)
	End Sub

	Private Sub buttonDelete_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles buttonDelete.Click
		DeleteCustomer()
	End Sub

       Private Sub buttonRoute_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs)
           RaiseEvent Searched(Me, e)
       End Sub

       Private Sub DataGridBeginningEdit(ByVal sender As Object, ByVal e As DataGridBeginningEditEventArgs) Handles gridStopAt.BeginningEdit
           _isEditing = True

           ' Starting a cell edit cancels any drag that is under way and closes its popup.
           If _isDragging = True Then
               ResetDragDrop()
           End If
       End Sub

	Private Sub DataGridCellEditEnding(ByVal sender As Object, ByVal e As DataGridCellEditEndingEventArgs) Handles gridStopAt.CellEditEnding
		_isEditing = False
	End Sub

       Private Sub DataGridMouseLeftButtonDown(ByVal sender As Object, ByVal e As MouseButtonEventArgs) Handles gridStopAt.PreviewMouseLeftButtonDown
           ' 一覧行選択
           Dim row As DataGridRow = UIHelpers.TryFindFromPoint(Of DataGridRow)(sender, e.GetPosition(gridStopAt))
           If row Is Nothing Then Return

           ' A row in edit mode cannot start a drag, so clicks inside the edited cell are left to
           ' the grid.
           If row.IsEditing Then Return

           If TypeOf row.Item Is DataRowView Then
               _isDragging = True
               DraggedItem = row.Item
               ' Requires the row to have kokyaku_mei and juusho columns, or this throws.
               _popupNameText = DraggedItem.Item("kokyaku_mei").ToString()
               _popupAddressText = DraggedItem.Item("juusho").ToString()
           End If
       End Sub

       Private Sub DataGridMouseLeftButtonUp(ByVal sender As Object, ByVal e As MouseButtonEventArgs) Handles gridStopAt.PreviewMouseLeftButtonUp
           ' Returns without resetting, so a drag stays pending if the button is released while
           ' editing.
           If _isDragging = False OrElse _isEditing Then Return

           Dim selectedData = gridStopAt.SelectedItem
           If TypeOf selectedData Is DataRowView Then
               ' The drop target comes from _viewModel.DataItem; the grid's SelectedItem is only
               ' type-checked.
               Dim _selectedRowView As DataRowView = _viewModel.DataItem
               ' 選択行に変化有り？
               If _selectedRowView IsNot Nothing AndAlso DraggedItem IsNot _selectedRowView Then
                   Dim _dest As DataTable = _viewModel.StopAtList.Table
                   ' Values are copied into a new row before the original is removed, because a
                   ' removed DataRow is no longer in the table. With rows A,B,C,D, dragging A onto
                   ' C removes A, leaving B,C,D; C is at index 1, so the order becomes B,A,C,D.
                   ' Dragging D onto B gives A,D,B,C.
                   Dim row As DataRow = DraggedItem.Row.Table.NewRow
                   row.ItemArray = DraggedItem.Row.ItemArray
                   _dest.Rows.Remove(DraggedItem.Row)

                   Dim _destinst As Integer = _dest.Rows.IndexOf(_selectedRowView.Row)
                   _dest.Rows.InsertAt(row, _destinst)

                   ' Selection by index assumes the grid's Items are in the same order as the
                   ' table's rows.
                   gridStopAt.SelectedItem = gridStopAt.Items(_destinst)
                   ' Order numbers are renumbered for the new positions, then AcceptChanges marks
                   ' every row Unchanged after the move.
                   _viewModel.SetOrderNo()
                   _dest.AcceptChanges()
               End If
           End If

           ' Runs whether or not a move happened, ending every drag on mouse-up.
           ResetDragDrop()
       End Sub

       ''' <summary>
       ''' Attached to gridList, yet the hit test is measured against gridStopAt, and the popup
       ''' against this control.
       ''' </summary>
       Private Sub DataGridMouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles gridList.MouseMove
           If _isDragging = False OrElse e.LeftButton <> MouseButtonState.Pressed Then Return

           ' The popup is filled and opened once per drag, then only moved while the left button
           ' stays down.
           If popup1.IsOpen = False Then
               popupName.Text = _popupNameText.ToString()
               popupAddress.Text = _popupAddressText.ToString()
               ' 完全に移動する前に、ポップアップを表示する
               popup1.IsOpen = True
           End If

           ' The popup's rectangle follows the pointer at the popup's current rendered size.
           Dim _size = New System.Windows.Size(popup1.ActualWidth, popup1.ActualHeight)
           popup1.PlacementRectangle = New Rect(e.GetPosition(Me), _size)

           Dim dragPos As Point = e.GetPosition(gridStopAt)
           Dim row As DataGridRow = UIHelpers.TryFindFromPoint(Of DataGridRow)(gridStopAt, dragPos)
           If row Is Nothing Then Return

           ' The row under the pointer becomes the selection, which marks the drop target.
           gridStopAt.SelectedItem = row.Item
       End Sub

       Private Sub OnDataContextChanged(ByVal sender As Object,
                                        ByVal e As System.Windows.DependencyPropertyChangedEventArgs) Handles Me.DataContextChanged
           If e.NewValue Is Nothing Then Return

           ' Read before _viewModel is replaced, so a client already set on the old view model
           ' carries over to the new one.
           Dim previousClient As CustomerViewModel = ClientViewModel
           _viewModel = Me.DataContext

           _viewModel.ClientViewModel = If(previousClient, _viewModel.ClientViewModel)
           _viewModel.EditCommand.ExecuteAction = AddressOf EditCustomer
           ' Lets EditCommand, routed from within the grid, run EditCustomer.
           gridStopAt.CommandBindings.Add(New CommandBinding(_viewModel.EditCommand))
       End Sub

       Private Sub StopAtControl_SizeChanged(ByVal sender As Object,
                                             ByVal e As System.Windows.SizeChangedEventArgs) Handles Me.SizeChanged
           ' Keeps gridList no wider than the customer input area as it is rendered.
           gridList.MaxWidth = customerStopAt.RenderSize.Width
       End Sub

       Public Event Closed(ByVal sender As Object, ByVal e As EventArgs)
       Public Event DataTableChanged(ByVal sender As Object, ByVal e As EventArgs)
       Public Event Searched(ByVal sender As Object, ByVal e As EventArgs)

       Private Sub AddCustomer()
           Mouse.OverrideCursor = Cursors.Wait

           Try
               ' When validation fails, the message box is owned by a temporary topmost window so
               ' it appears in front; that window is closed and nothing is added.
               If Not _viewModel.CustomerViewModel.ValidateInput() Then
                   Dim ownerWindow As New Window With {.Topmost = True}
                   MessageBox.Show(ownerWindow, customerStopAt.ErrorMessage, "入力エラー", MessageBoxButton.OK, MessageBoxImage.Warning)
                   ownerWindow.Close()
                   Return
               End If

               ' The host is told only when Add reports success.
               If _viewModel.Add() Then
                   ' 更新
                   RaiseEvent DataTableChanged(Me, EventArgs.Empty)
               End If
           Finally
               Mouse.OverrideCursor = Nothing
           End Try
       End Sub

       Public Sub Clear()
           _viewModel.Clear()
       End Sub

       Private Sub DeleteCustomer()
           Mouse.OverrideCursor = Cursors.Wait

           Try
               ' DataTableChanged is raised only when Delete returns True.
               If _viewModel.Delete() Then
                   ' 更新
                   RaiseEvent DataTableChanged(Me, EventArgs.Empty)
               End If
           Finally
               Mouse.OverrideCursor = Nothing
           End Try
       End Sub

       Private Sub EditCustomer()
           Mouse.OverrideCursor = Cursors.Wait

           ' The drag handlers are detached while Edit runs, so clicks during the edit cannot
           ' start or finish a drag; Finally reattaches them even if Edit throws.
           RemoveHandler gridStopAt.PreviewMouseLeftButtonDown, AddressOf DataGridMouseLeftButtonDown
           RemoveHandler gridStopAt.PreviewMouseLeftButtonUp, AddressOf DataGridMouseLeftButtonUp

           Try
               If _viewModel.Edit() Then
                   ' 更新
                   RaiseEvent DataTableChanged(Me, EventArgs.Empty)
               End If
           Finally
               AddHandler gridStopAt.PreviewMouseLeftButtonDown, AddressOf DataGridMouseLeftButtonDown
               AddHandler gridStopAt.PreviewMouseLeftButtonUp, AddressOf DataGridMouseLeftButtonUp
               Mouse.OverrideCursor = Nothing
           End Try
       End Sub

       Private Sub ResetDragDrop()
           _isDragging = False
           _popupNameText = ""
           _popupAddressText = ""
           popup1.IsOpen = False
       End Sub

       Public Sub SetGridData()
           ' 経由リストの設定
           _viewModel.SetGridData()
       End Sub
End Class

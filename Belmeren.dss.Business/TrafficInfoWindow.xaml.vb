' Window code-behind that takes its view model from the DataContext built by InitializeComponent,
' gives that view model a reference back to the window, and keeps OperatorInfo on the view model.
' Dispose closes the window and, when disposing is True, empties the grid's layouts, records,
' selections and input bindings, removes the grid from its panel, clears the combo box sources,
' disposes the shared composite and cuts the link to the view model.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports Infragistics.Windows.DataPresenter
Imports Belmeren.Mivetia.Windows
Imports Belmeren.dss.Forms2

''' <summary>
''' TrafficInfoWindow.xaml の相互作用ロジック
''' </summary>
Public NotInheritable Class TrafficInfoWindow
    Inherits BaseWindow

    ''' <summary>
    ''' Set only in the constructor from DataContext and set to Nothing by Dispose(True);
    ''' OperatorInfo reads and writes through it.
    ''' </summary>
    Private _viewModel As TrafficInfoViewModel
    ''' <summary>
    ''' Makes Dispose do its work once; later calls skip both Close and the teardown.
    ''' </summary>
    Private disposedValue As Boolean

    Public Sub New()

        ' この呼び出しは、デザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        _viewModel = DirectCast(Me.DataContext, TrafficInfoViewModel)
        ' Back-reference for the view model; Dispose(True) sets it to Nothing before dropping the
        ' view model.
        _viewModel.Window = Me

    End Sub

    ''' <summary>
    ''' このウィンドウは IDisposable を実装していて、いろんなところからフックされる
    ''' このウィンドウの Dispose では、フックされてる部分を開放する役目もある
    ''' </summary>
    ''' <param name="disposing"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub Dispose(disposing As Boolean)

        If Not disposedValue Then
            ' Runs whether disposing is True or False.
            Me.Close()
            If disposing Then
                ' XamDataGrid
                For Each gridField As Field In XamDataGrid1.FieldLayouts(0).Fields
                    ' Only fields that have an editor style get their settings reset; the other
                    ' fields keep theirs.
                    If gridField.Settings.EditorStyle IsNot Nothing Then
                        gridField.Settings.AllowCellVirtualization = False
                        gridField.Settings.AllowLabelVirtualization = False
                        gridField.Settings.ForceCellVirtualization = False
                        gridField.Settings.EditorStyle = Nothing
                        gridField.Settings = Nothing
                    End If
                Next
                XamDataGrid1.DataSource = Nothing
                XamDataGrid1.Triggers.Clear()
                XamDataGrid1.FieldLayouts(0).SummaryDefinitions.Clear()
                XamDataGrid1.FieldLayouts(0).RecordFilters.Clear()
                XamDataGrid1.FieldLayouts(0).SortedFields.Clear()
                XamDataGrid1.FieldLayouts(0).Fields.Clear()
                XamDataGrid1.FieldLayouts.Clear()
                XamDataGrid1.SelectedItems.Records.Clear()
                XamDataGrid1.SelectedItems.Cells.Clear()
                Dim recordIndex As Integer
                Dim record As DataRecord
                ' Walks records from last to first, casting each to DataRecord.
                For recordIndex = XamDataGrid1.Records.Count - 1 To 0 Step -1
                    record = DirectCast(XamDataGrid1.Records(recordIndex), DataRecord)
                    For Each gridCell As Cell In record.Cells
                        gridCell.Value = Nothing
                    Next
                Next
                XamDataGrid1.DataItems.Clear()
                For Each inputBinding As Object In XamDataGrid1.InputBindings
                    Dim mouseBinding As MouseBinding = TryCast(inputBinding, MouseBinding)
                    If mouseBinding IsNot Nothing Then
                        mouseBinding.Command = Nothing
                    End If
                Next
                XamDataGrid1.InputBindings.Clear()
                ' The grid's parent must be a Panel for this cast; after removal the field is set
                ' to Nothing.
                DirectCast(XamDataGrid1.Parent, Panel).Children.Remove(XamDataGrid1)
                XamDataGrid1 = Nothing

                ' コレクション
                comboPattern.ItemsSource = Nothing
                comboRequired.ItemsSource = Nothing
                comboTransportType.ItemsSource = Nothing

                ' ViewModel
                _compositeDisposable.Dispose()

                ' DataContext is cleared before the view model's window link and reference are
                ' released.
                DataContext = Nothing
                _viewModel.Window = Nothing
                _viewModel = Nothing
            End If
        End If
        ' Set after either branch, so a second call with any argument does nothing.
        Me.disposedValue = True
    End Sub

    ''' <summary>
    ''' The value lives on the view model.
    ''' </summary>
    Public Overrides Property OperatorInfo As OperatorInfo
        Get
            Return _viewModel.OperatorInfo
        End Get
        Set(value As OperatorInfo)
            _viewModel.OperatorInfo = value
        End Set
    End Property
End Class

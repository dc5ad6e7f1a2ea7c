' Shows a grid of allowances, takes its view model from the DataContext set in XAML and hands the
' grid to that view model as its DataPresenter. Column layout is restored when the window loads
' and saved when it closes. A network-deployed (ClickOnce) application uses a per-user XML file
' for this, and any other deployment uses a configuration section. OperatorInfo is not stored here
' but passed straight through to the view model.
Imports System.ComponentModel
Imports System.Windows

Imports Infragistics.Windows.DataPresenter

Imports Belmeren.dss.Business
Imports Belmeren.dss.Forms2
Imports Belmeren.Mivetia.Common
Imports Belmeren.Mivetia.Windows
Imports Belmeren.Tools.Controls2

''' <summary>
''' AllowanceListWindow.xaml の相互作用ロジック
''' </summary>
Public Class AllowanceListWindow
    Inherits BaseWindow

    ''' <summary>
    ''' Set in the constructor and reassigned by OnDataContextChanged, so it follows whatever the
    ''' DataContext currently holds.
    ''' </summary>
    Private _viewModel As AllowanceListViewModel

    Public Sub New()
        InitializeComponent()

        ' CType throws InvalidCastException if the DataContext holds a different type.
        _viewModel = CType(DataContext, AllowanceListViewModel)
        If XamDataGrid1 IsNot Nothing Then _
            _viewModel.DataPresenter = XamDataGrid1
        MainGrid = XamDataGrid1

        AddListeners()
    End Sub

    ''' <summary>
    ''' Has no backing field here, so it needs a view model to be present.
    ''' </summary>
    Public Overrides Property OperatorInfo As OperatorInfo
        Get
            Return _viewModel.OperatorInfo
        End Get
        Set(value As OperatorInfo)
            _viewModel.OperatorInfo = value
        End Set
    End Property

    Protected Overrides Sub OnClosing(e As CancelEventArgs)
        MyBase.OnClosing(e)

        ' Only the first field layout is saved.
        If System.Deployment.Application.ApplicationDeployment.IsNetworkDeployed Then
            FieldsSetting.SaveFieldsFromSetting(Of AllowanceListFieldsSetting)(
                XamDataGrid1.FieldLayouts(0).Fields, "allowance_list_fields_setting.xml")
        Else
            FieldsSection.SaveFieldsFromConfigSection(Of AllowanceListFieldsSection)(
                XamDataGrid1.FieldLayouts(0).Fields)
        End If
        ' Detaching the source after saving lets the grid let go of the list when the window
        ' closes.
        XamDataGrid1.DataSource = Nothing
    End Sub

    Private Sub OnDataContextChanged(sender As Object, e As DependencyPropertyChangedEventArgs)

        _viewModel = CType(DataContext, AllowanceListViewModel)
        If _viewModel IsNot Nothing AndAlso Me.XamDataGrid1 IsNot Nothing Then _
            _viewModel.DataPresenter = Me.XamDataGrid1
    End Sub

    Protected Overrides Sub OnContentRendered(e As EventArgs)
        MyBase.OnContentRendered(e)

        ' The Equals check avoids reassigning when the view model already points at this grid.
        If _viewModel IsNot Nothing AndAlso Not Equals(_viewModel.DataPresenter, Me.XamDataGrid1) Then _
            _viewModel.DataPresenter = Me.XamDataGrid1
    End Sub

    Private Sub OnLoaded(sender As Object, e As RoutedEventArgs)
        ' The defaults are read before saved settings are applied, so they reflect the layout
        ' declared in XAML.
        _defaultFieldsInfo = FieldsSection.GetDefaultFieldsInfo(XamDataGrid1.FieldLayouts(0).Fields)

        If System.Deployment.Application.ApplicationDeployment.IsNetworkDeployed Then
            FieldsSetting.SetFieldsFromSetting(Of AllowanceListFieldsSetting)(XamDataGrid1.FieldLayouts(0).Fields, "allowance_list_fields_setting.xml")
        Else
            FieldsSection.SetFieldsFromConfigSection(Of AllowanceListFieldsSection)(XamDataGrid1.FieldLayouts(0).Fields)
        End If
    End Sub

    Protected Overrides Sub AddListeners()
        ' Because the weak listener goes into _compositeDisposable, disposing that collection runs
        ' the RemoveHandler lambda.
        _compositeDisposable.Add(New Livet.EventListeners.WeakEvents.LivetWeakEventListener(Of EventHandler, RoutedEventArgs)(
                                 Function(h) New EventHandler(Function() h),
                                 Sub()
                                     AddHandler Loaded, AddressOf OnLoaded
                                 End Sub,
                                 Sub()
                                     RemoveHandler Loaded, AddressOf OnLoaded
                                 End Sub,
                                 AddressOf OnLoaded))
    End Sub
End Class

' Edits driver allowances in a grid whose view model is created on the first content render when
' no DataContext was supplied. Until then OperatorInfo is buffered in _OperatorInfo and copied
' into the new view model. Grid events such as a data source change, record initialization and
' filter changes all call RaiseCanExecuteChanged, so command availability follows the grid. The
' column layout and the selected driver group are saved on close and restored on each content
' render. A network deployment keeps them in an XML file in the deployment data directory, and any
' other deployment keeps them in a configuration section. In both, the layout is a string of
' ";"-separated entries, each split on "|" with the field name first.
Imports System.ComponentModel
Imports System.Configuration
Imports System.IO
Imports System.Windows
Imports System.Xml.Serialization

Imports Infragistics.Windows.DataPresenter
Imports Infragistics.Windows.DataPresenter.Events

Imports Belmeren.dss
Imports Belmeren.dss.Business
Imports Belmeren.dss.Forms2
Imports Belmeren.Mivetia.Windows
Imports Belmeren.Tools.Controls2
Imports Belmeren.Tools.Presentation
Imports Belmeren.Tools.Win32
Imports Belmeren.Tools.Utilities

''' <summary>
''' DriverAllowanceWindow.xaml の相互作用ロジック
''' </summary>
Public Class DriverAllowanceWindow
    Inherits BaseWindow

    ''' <summary>
    ''' Stays Nothing until the first OnContentRendered, so handlers and settings methods that use
    ''' it rely on that render having run.
    ''' </summary>
    Private _viewModel As DriverAllowanceViewModel

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Before the view model exists, the value is kept in _OperatorInfo, and the getter reads it
    ''' back from there.
    ''' </summary>
    Public Overrides Property OperatorInfo As OperatorInfo
        Get
            If _viewModel Is Nothing Then Return _OperatorInfo
            Return _viewModel.OperatorInfo
        End Get
        Set(value As OperatorInfo)
            If _viewModel Is Nothing Then
                _OperatorInfo = value
            Else
                _viewModel.OperatorInfo = value
            End If
        End Set
    End Property

    Protected Overrides Sub OnClosing(e As CancelEventArgs)
        MyBase.OnClosing(e)

        SaveSettings()
    End Sub

    Protected Overrides Sub OnContentRendered(e As EventArgs)
        MyBase.OnContentRendered(e)

        ' Only the first render builds the view model and adds listeners, so later renders do not
        ' attach duplicate handlers. A DataContext set from outside is kept rather than replaced.
        If _viewModel Is Nothing Then
            If DataContext Is Nothing Then _
                DataContext = New DriverAllowanceViewModel With {
                .OperatorInfo = OperatorInfo}
            _viewModel = CType(Me.DataContext, DriverAllowanceViewModel)
            _viewModel.DataPresenter = XamDataGrid1
            AddListeners()
        End If

        ' Captured before SetSettings overwrites the columns, so the defaults reflect the XAML
        ' layout.
        _defaultFieldsInfo = FieldsSection.GetDefaultFieldsInfo(XamDataGrid1.FieldLayouts(0).Fields)
        SetSettings()
        SetVerticalScrollBarVisibility()
        MainGrid = XamDataGrid1
        ' SetSettings may have changed SelectedGroup, so command state is refreshed afterwards.
        _viewModel.RaiseCanExecuteChanged()
    End Sub

    Private Sub OnDataSourceChanged(
        sender As Object,
        e As RoutedPropertyChangedEventArgs(Of IEnumerable))

        _viewModel.RaiseCanExecuteChanged()
    End Sub

    Private Sub OnInitializeRecord(sender As Object, e As InitializeRecordEventArgs)

        _viewModel.RaiseCanExecuteChanged()
    End Sub

    Private Sub OnRecordFilterChanged(sender As Object, e As RecordFilterChangedEventArgs)

        ' Commits the pending filter before commands are re-evaluated, so they see the filtered
        ' records.
        e.RecordFilter.ApplyPendingFilter()

        _viewModel.RaiseCanExecuteChanged()
    End Sub

    ''' <summary>
    ''' Each grid handler is wrapped in a weak listener held by _compositeDisposable, and disposing
    ''' that collection detaches all three.
    ''' </summary>
    Protected Overrides Sub AddListeners()

        _compositeDisposable.Add(
            New Livet.EventListeners.WeakEvents.LivetWeakEventListener(Of EventHandler, RoutedPropertyChangedEventArgs(Of IEnumerable))(
            Function(h) New EventHandler(Function() h),
            Sub()
                AddHandler XamDataGrid1.DataSourceChanged, AddressOf OnDataSourceChanged
            End Sub,
            Sub()
                RemoveHandler XamDataGrid1.DataSourceChanged, AddressOf OnDataSourceChanged
            End Sub,
            AddressOf OnDataSourceChanged))

        _compositeDisposable.Add(
            New Livet.EventListeners.WeakEvents.LivetWeakEventListener(Of EventHandler, InitializeRecordEventArgs)(
            Function(h) New EventHandler(Function() h),
            Sub()
                AddHandler XamDataGrid1.InitializeRecord, AddressOf OnInitializeRecord
            End Sub,
            Sub()
                RemoveHandler XamDataGrid1.InitializeRecord, AddressOf OnInitializeRecord
            End Sub,
            AddressOf OnInitializeRecord))

        _compositeDisposable.Add(
            New Livet.EventListeners.WeakEvents.LivetWeakEventListener(Of EventHandler, RecordFilterChangedEventArgs)(
            Function(h) New EventHandler(Function() h),
            Sub()
                AddHandler XamDataGrid1.RecordFilterChanged, AddressOf OnRecordFilterChanged
            End Sub,
            Sub()
                RemoveHandler XamDataGrid1.RecordFilterChanged, AddressOf OnRecordFilterChanged
            End Sub,
            AddressOf OnRecordFilterChanged))
    End Sub

    Private Sub SaveSettings()

        ' ConfigurationErrorsException and FileLoadException are caught and ignored, leaving
        ' whatever settings were stored before.
        Try
            Dim fields As FieldCollection = XamDataGrid1.FieldLayouts(0).Fields

            Dim fieldsInfo As String
            If System.Deployment.Application.ApplicationDeployment.IsNetworkDeployed Then
                fieldsInfo = ""
                ' The field strings are concatenated in grid order. SetSettings later splits this
                ' string on ";".
                For Each gridField As Field In fields
                    fieldsInfo &= FieldsSection.GetFieldInfoString(gridField)
                Next

                Dim setting As New DriverAllowanceFieldsSetting With {
                    .Fields = fieldsInfo,
                    .DriverGroupName = _viewModel.SelectedGroup?.Name}

                Dim serializer As New XmlSerializer(GetType(DriverAllowanceFieldsSetting))
                ' Create makes the file on the first save and truncates an existing one.
                Using stream As New FileStream(
                    System.Deployment.Application.ApplicationDeployment.CurrentDeployment.DataDirectory & "\driver_allowance_fields_setting.xml",
                    FileMode.Create, FileAccess.Write)

                    serializer.Serialize(stream, setting)
                    ' Leaving here keeps a network deployment from also writing the configuration
                    ' section below.
                    Exit Sub
                End Using
            End If

            Dim config As Configuration = ConfigurationExpress.GetConfiguration()
            Dim configSection As DriverAllowanceFieldsSection = FieldsSection.GetSection(Of DriverAllowanceFieldsSection)(config)
            ' If the section is absent, nothing is saved for this deployment.
            If configSection IsNot Nothing Then
                fieldsInfo = ""
                For Each gridField As Field In fields
                    fieldsInfo &= FieldsSection.GetFieldInfoString(gridField)
                Next

                configSection.Fields = fieldsInfo
                configSection.DriverGroupName = _viewModel.SelectedGroup?.Name
                ' Modified mode writes only properties that differ from what was loaded.
                config.Save(ConfigurationSaveMode.Modified)
            End If
        Catch ex As ConfigurationErrorsException
        Catch ex As FileLoadException
        End Try
    End Sub

    Private Sub SetSettings()

        Try
            Dim fields As FieldCollection = XamDataGrid1.FieldLayouts(0).Fields

            If System.Deployment.Application.ApplicationDeployment.IsNetworkDeployed Then
                Dim fieldsInfo As String
                ' Only InvalidOperationException is handled here. It shows a warning through
                ' SHMessageBoxCheck, whose last argument names the registry value that remembers
                ' "don't show again".
                Try
                    fieldsInfo = ""
                    Dim serializer As New XmlSerializer(GetType(DriverAllowanceFieldsSetting))
                    ' With no file yet, the default layout stays. Deserializing an empty or
                    ' malformed file throws InvalidOperationException, which shows the warning
                    ' and leaves the default layout.
                    If Not File.Exists(System.Deployment.Application.ApplicationDeployment.CurrentDeployment.DataDirectory & "\driver_allowance_fields_setting.xml") Then
                        Exit Sub
                    End If
                    Using stream As New FileStream(
                        System.Deployment.Application.ApplicationDeployment.CurrentDeployment.DataDirectory & "\driver_allowance_fields_setting.xml",
                        FileMode.OpenOrCreate, FileAccess.Read)

                        Dim setting As DriverAllowanceFieldsSetting =
                            DirectCast(serializer.Deserialize(stream), DriverAllowanceFieldsSetting)
                        If setting IsNot Nothing Then
                            fieldsInfo = setting.Fields

                            ' The group is matched by name. If no group matches, or Groups is
                            ' Nothing, SelectedGroup becomes Nothing.
                            _viewModel.SelectedGroup =
                                _viewModel.Groups?.FirstOrDefault(
                                    Function(g) g.Name = setting.DriverGroupName)
                        End If
                    End Using

                    ' The group has already been restored at this point, so an empty layout still
                    ' leaves the saved group selected.
                    If String.IsNullOrEmpty(fieldsInfo) Then Exit Sub

                    ' For example, the input "Amount|a|b|c;Total|x;Gone|1|2|3" applies only the
                    ' first entry. Total has fewer than four parts, and Gone is not a field in
                    ' this grid.
                    For Each item In fieldsInfo.Split(";"c)
                        Dim fieldInfo() = item.Split("|"c)
                        If fieldInfo.Length >= 4 Then
                            If fields.IndexOf(fieldInfo(0)) <> -1 Then
                                FieldsSection.SetField(fields(fieldInfo(0)), fieldInfo)
                            End If
                        End If
                    Next
                Catch ex As InvalidOperationException
                    NativeMethods.SHMessageBoxCheck(WindowHelper.GetCurrentWindowHandle(), "列情報設定ファイルの読み込みに失敗しました。既定の設定に復旧します。",
                                                    "新規ドライバー手当登録", NativeMethods.MB_ICONWARNING,
                                                    0, "Belmeren.dss.Business.DriverAllowanceWindow.SetSettings")
                End Try
                ' Leaving here keeps a network deployment from also reading the configuration
                ' section.
                Exit Sub
            End If

            Dim config As Configuration = ConfigurationExpress.GetConfiguration()
            Dim configSection As DriverAllowanceFieldsSection = FieldsSection.GetSection(Of DriverAllowanceFieldsSection)(config)
            If configSection IsNot Nothing Then

                Dim sectionFieldsInfo = configSection.Fields
                ' Unlike the file path, leaving here on an empty layout also skips restoring the
                ' driver group below.
                If String.IsNullOrEmpty(sectionFieldsInfo) Then Exit Sub

                For Each str As String In sectionFieldsInfo.Split(";"c)
                    Dim info() As String = str.Split("|"c)
                    If info.Length >= 4 Then
                        If fields.IndexOf(info(0)) <> -1 Then
                            FieldsSection.SetField(fields(info(0)), info)
                        End If
                    End If
                Next

                ' The group is restored after the columns, using the same name match as the file
                ' path.
                _viewModel.SelectedGroup =
                    _viewModel.Groups?.FirstOrDefault(
                        Function(g) g.Name = configSection.DriverGroupName)
            End If
        Catch ex As ConfigurationErrorsException
        Catch ex As FileLoadException
        End Try
    End Sub
End Class

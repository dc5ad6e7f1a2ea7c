' Hosts a XamDataGrid of driver bill history and keeps the grid's column layout and the selected
' driver group from one session to the next. The view model comes from the XAML DataContext.
' Settings are read in OnContentRendered and written in OnClosing. When the application is network
' deployed, they go to an XML file in the deployment data directory; otherwise they go to a
' section of the application configuration. Grid events reach the view model through weak
' listeners gathered in _compositeDisposable, so filter and data source changes make it re-check
' its commands.
Imports System.Deployment.Application
Imports System.Configuration
Imports System.ComponentModel
Imports System.Xml.Serialization
Imports System.Windows
Imports Infragistics
Imports Infragistics.Windows.DataPresenter
Imports Infragistics.Windows.DataPresenter.Events
Imports Livet.EventListeners.WeakEvents
Imports Belmeren.dss.Business
Imports Belmeren.dss.Forms2
Imports Belmeren.Tools.Controls2
Imports Belmeren.Tools.Utilities
Imports Belmeren.Tools.Win32
Imports Belmeren.Tools.Presentation
Imports Belmeren.Mivetia.Windows
Public Class DriverBillHistoryListWindow
    Inherits BaseWindow

    Private _viewModel As DriverBillHistoryListViewModel

    Public Sub New()
        InitializeComponent()

        ' ViewModelを取得
        _viewModel = DataContext

        ' The view model and the base window's MainGrid both get this same XamDataGrid instance.
        _viewModel.DataPresenter = XamDataGrid1

        MainGrid = XamDataGrid1

        ' Listeners are attached only after _viewModel is assigned, because every handler calls
        ' into it.
        AddListeners()
    End Sub

    ''' <summary>
    ''' The operator is stored on the view model, not on the window, so reading it back returns
    ''' whatever the view model currently holds.
    ''' </summary>
    Public Overrides Property OperatorInfo As OperatorInfo
        Get
            Return _viewModel.OperatorInfo
        End Get
        Set(ByVal value As OperatorInfo)
            _viewModel.OperatorInfo = value
        End Set
    End Property

    Protected Overrides Sub OnClosing(ByVal e As CancelEventArgs)
        MyBase.OnClosing(e)

        ' The layout is saved after the base closing logic has run.
        SaveSettings()
    End Sub

    Protected Overrides Sub OnContentRendered(ByVal e As EventArgs)
        MyBase.OnContentRendered(e)

        ' Restoring runs on ContentRendered, after Loaded has already captured the default fields,
        ' so those defaults reflect the XAML layout rather than the saved one.
        SetSettings()
    End Sub

    Private Sub OnLoaded(ByVal sender As Object, ByVal e As RoutedEventArgs)
        ' 既定フィールドを取得する
        _defaultFieldsInfo = FieldsSection.GetDefaultFieldsInfo(XamDataGrid1.FieldLayouts(0).Fields)

        SetVerticalScrollBarVisibility()
    End Sub

    Private Sub OnRecordFilterChanged( _
        ByVal sender As Object, _
        ByVal e As RecordFilterChangedEventArgs)

        ' Applies the pending filter at once, so the filtered records are current when the view
        ' model re-checks which commands can run.
        e.RecordFilter.ApplyPendingFilter()

        _viewModel.RaiseCanExecuteChanged()
    End Sub

    Private Sub OnDataSourceChanged( _
        ByVal sender As Object, _
        ByVal e As RoutedPropertyChangedEventArgs(Of System.Collections.IEnumerable))

        ' A new data source can change which commands are available.
        _viewModel.RaiseCanExecuteChanged()
    End Sub

    Protected Overrides Sub AddListeners()
        ' Each listener pairs an add action with a remove action. Disposing _compositeDisposable
        ' runs the removes, detaching the handlers from the window and the grid.
        Me._compositeDisposable.Add(New LivetWeakEventListener(Of EventHandler, RoutedEventArgs)(
                                    Function(h) New EventHandler(Function() h),
                                    (Sub() AddHandler Me.Loaded, AddressOf Me.OnLoaded),
                                    (Sub() RemoveHandler Me.Loaded, AddressOf Me.OnLoaded),
                                    AddressOf Me.OnLoaded))
        _compositeDisposable.Add(New LivetWeakEventListener(Of EventHandler, RoutedPropertyChangedEventArgs(Of System.Collections.IEnumerable))(
                                 Function(h) New EventHandler(Function() h),
                                 (Sub() AddHandler XamDataGrid1.DataSourceChanged, AddressOf OnDataSourceChanged),
                                 (Sub() RemoveHandler XamDataGrid1.DataSourceChanged, AddressOf OnDataSourceChanged),
                                 AddressOf OnDataSourceChanged))
        _compositeDisposable.Add(New LivetWeakEventListener(Of EventHandler, RecordFilterChangedEventArgs)(
                                 Function(h) New EventHandler(Function() h),
                                 (Sub() AddHandler XamDataGrid1.RecordFilterChanged, AddressOf OnRecordFilterChanged),
                                 (Sub() RemoveHandler XamDataGrid1.RecordFilterChanged, AddressOf OnRecordFilterChanged),
                                 AddressOf OnRecordFilterChanged))
    End Sub

    Private Sub SaveSettings()
        ' Configuration and file-load failures are caught and ignored, so a failed save never
        ' stops the window from closing.
        Try
            ' Only the first field layout is saved, so the grid must have at least one layout.
            Dim fields As FieldCollection = XamDataGrid1.FieldLayouts(0).Fields

            If (ApplicationDeployment.IsNetworkDeployed) Then
                ' フィールド情報
                Dim currentFieldInfos As String = ""
                ' Field info strings are joined in collection order. SetSettings later splits the
                ' joined string on semicolons and each entry on vertical bars.
                For Each field As Field In fields
                    currentFieldInfos += FieldsSection.GetFieldInfoString(field)
                Next
                Dim setting = New DriverBillHistoryListFieldsSetting
                setting.Fields = currentFieldInfos
                ' The null-conditional gives Nothing instead of throwing when no group is
                ' selected.
                setting.DriverGroupName = _viewModel.SelectedGroup?.Name
                Dim fieldsSetting As DriverBillHistoryListFieldsSetting = setting
                Dim xmlSerializer = New XmlSerializer(GetType(DriverBillHistoryListFieldsSetting))

                ' Create overwrites the existing file, or makes it when it does not
                ' exist yet.
                Using fs As New IO.FileStream(ApplicationDeployment.CurrentDeployment.DataDirectory & "\driver_bill_history_list_fields_setting.xml", IO.FileMode.Create, IO.FileAccess.Write)
                    xmlSerializer.Serialize(fs, fieldsSetting)
                End Using
            Else
                ' Without network deployment, the layout is kept in a configuration section. If
                ' that section is absent, nothing is written.
                Dim config As Configuration = ConfigurationExpress.GetConfiguration
                Dim section As DriverBillHistoryListFieldsSection = FieldsSection.GetSection(Of DriverBillHistoryListFieldsSection)(config)

                If (Not section Is Nothing) Then
                    ' フィールド情報
                    Dim currentFieldInfos As String = ""
                    For Each field As Field In fields
                        currentFieldInfos += FieldsSection.GetFieldInfoString(field)
                    Next
                    ' Only modified values are written back to the configuration file.
                    section.Fields = currentFieldInfos
                    section.DriverGroupName = _viewModel.SelectedGroup?.Name

                    ' 設定ファイルを更新する
                    config.Save(ConfigurationSaveMode.Modified)
                End If
            End If
        Catch ex As ConfigurationErrorsException
        Catch ex As IO.FileLoadException
        End Try
    End Sub

    Private Sub SetSettings()
        Try
            ' Only the first field layout is restored, matching what SaveSettings writes.
            Dim fields As FieldCollection = XamDataGrid1.FieldLayouts(0).Fields

            If (ApplicationDeployment.IsNetworkDeployed) Then
                ' Malformed XML makes Deserialize throw InvalidOperationException. That shows a
                ' warning and leaves the XAML layout in place.
                Try
                    Dim fieldInfos = ""
                    Dim xmlSerializer = New XmlSerializer(GetType(DriverBillHistoryListFieldsSetting))

                    ' With no file yet, the defaults stay.
                    If Not IO.File.Exists(ApplicationDeployment.CurrentDeployment.DataDirectory & "\driver_bill_history_list_fields_setting.xml") Then
                        ' Exit Try here leaves only this inner Try.
                        Exit Try
                    End If
                    Using fs As New IO.FileStream(ApplicationDeployment.CurrentDeployment.DataDirectory & "\driver_bill_history_list_fields_setting.xml", IO.FileMode.OpenOrCreate, IO.FileAccess.Read)
                        Dim setting As DriverBillHistoryListFieldsSetting = xmlSerializer.Deserialize(fs)
                        If (Not setting Is Nothing) Then
                            fieldInfos = setting.Fields
                            ' FirstOrDefault gives Nothing when no group name matches, which
                            ' clears the selection. The group is set here even if no field info
                            ' follows.
                            _viewModel.SelectedGroup = _viewModel.Groups.FirstOrDefault(Function(g) g.Name = setting.DriverGroupName)
                        End If
                    End Using
                    ' A missing or empty Fields value leaves the default layout untouched.
                    If (String.IsNullOrEmpty(fieldInfos)) Then
                        Exit Try
                    End If

                    ' An entry such as "Amount|x|y|z" splits into four components and is applied
                    ' to the field named Amount. Entries with fewer than four parts, such as an
                    ' empty entry after a trailing semicolon, are skipped, and so are names the
                    ' grid does not contain.
                    For Each fieldInfo As String In fieldInfos.Split(";")
                        Dim components = fieldInfo.Split("|")
                        If (4 <= components.Length) Then
                            If (-1 <> fields.IndexOf(components(0))) Then
                                FieldsSection.SetField(fields(components(0)), components)
                            End If
                        End If
                    Next
                Catch ex As InvalidOperationException
                    ' The last argument is the value name SHMessageBoxCheck uses to remember that
                    ' the user chose not to see this warning again.
                    NativeMethods.SHMessageBoxCheck(WindowHelper.GetCurrentWindowHandle(), "列情報設定ファイルの読み込みに失敗しました。既定の設定に復旧します。", "下払請求検索", 48, 0, "Belmeren.dss.Business.DriverBillSearchWindow.SetSettings")
                End Try
            Else
                ' 設定ファイルから読み込む
                Dim config As Configuration = ConfigurationExpress.GetConfiguration
                ' Reads the same section that SaveSettings writes.
                Dim section As DriverBillHistoryListFieldsSection = FieldsSection.GetSection(Of DriverBillHistoryListFieldsSection)(config)

                If (Not section Is Nothing) Then
                    Dim fieldInfos = section.Fields
                    If (String.IsNullOrEmpty(fieldInfos)) Then
                        ' Here Exit Try leaves the outer Try, so an empty Fields value also skips
                        ' restoring the saved group below.
                        Exit Try
                    End If

                    For Each fieldInfo As String In fieldInfos.Split(";")
                        Dim components = fieldInfo.Split("|")
                        If (4 <= components.Length) Then
                            If (-1 <> fields.IndexOf(components(0))) Then
                                ' SetField receives the full components array, so each entry must
                                ' keep at least four parts for this call to be reached.
                                FieldsSection.SetField(fields(components(0)), components)
                            End If
                        End If
                    Next
                    ' In this branch the group is restored after the fields, unlike the file
                    ' branch, where it is set while the XML is read.
                    _viewModel.SelectedGroup = _viewModel.Groups.FirstOrDefault(Function(g) g.Name = section.DriverGroupName)
                End If
            End If

        Catch ex As ConfigurationErrorsException
        Catch ex As IO.FileLoadException
        End Try
    End Sub

End Class

' Restores and saves the driver bill search grid's field layout and selected driver group, and
' links grid events to the view model's command state. Settings are read in OnContentRendered and
' written in OnClosing. Each path reads the grid's first field layout, then uses an XML file in
' the ClickOnce data directory when the app is network-deployed, or a configuration section
' otherwise. Both store one string that is read back as entries split on ';', each split on '|'
' into at least four parts with the field name first. Grid event handlers are registered through
' weak listeners held in _compositeDisposable.
Imports System.ComponentModel
Imports System.Configuration
Imports System.IO
Imports System.Windows
Imports System.Xml.Serialization
Imports Infragistics.Windows.DataPresenter
Imports Infragistics.Windows.DataPresenter.Events
Imports Belmeren.dss.Business
Imports Belmeren.Mivetia.Windows
Imports Belmeren.Tools.Controls2
Imports Belmeren.Tools.Win32
Imports Belmeren.Tools.Utilities
Imports Belmeren.Tools.Presentation
Imports System.Deployment.Application
Imports Belmeren.dss.Forms2

Public Class DriverBillSearchWindow
    Private ReadOnly _viewModel As DriverBillSearchViewModel

    Public Sub New()
        ' この呼び出しはデザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        _viewModel = CType(DataContext, DriverBillSearchViewModel)
        ' The view model is taken from DataContext, so it must already be a
        ' DriverBillSearchViewModel when this runs, or CType throws. The same grid is given to the
        ' view model and to the base class so both work on one presenter.
        _viewModel.DataPresenter = XamDataGrid1
        MyBase.MainGrid = XamDataGrid1
        ' Registering here, inside the constructor, puts the Loaded handler in place before the
        ' window can load.
        AddListeners()
    End Sub

    Public Overrides Property OperatorInfo() As OperatorInfo
        Get
            ' Both accessors go through the view model, so the window keeps no separate operator
            ' value.
            Return _viewModel.OperatorInfo
        End Get
        Set
            _viewModel.OperatorInfo = Value
        End Set
    End Property

    Protected Overrides Sub OnClosing(e As CancelEventArgs)
        MyBase.OnClosing(e)
        ' Runs after the base closing logic, while the grid and its fields can still be read.
        SaveSettings()
    End Sub

    Protected Overrides Sub OnContentRendered(e As EventArgs)
        MyBase.OnContentRendered(e)

        ' WPF raises Loaded before ContentRendered, so OnLoaded has already captured the default
        ' field info before saved settings overwrite the layout.
        SetSettings()
    End Sub

    Private Sub OnLoaded(sender As Object, e As RoutedEventArgs)
        ' Takes a snapshot of the first field layout before any saved settings are applied. Only
        ' FieldLayouts(0) is used throughout, so the grid needs at least one layout by Loaded.
        _defaultFieldsInfo = FieldsSection.GetDefaultFieldsInfo(XamDataGrid1.FieldLayouts(0).Fields)

        MyBase.SetVerticalScrollBarVisibility()
    End Sub

    Private Sub OnRecordFilterChanged(sender As Object, e As RecordFilterChangedEventArgs)
        ' A filter change alters which records are visible, so commands that depend on the rows
        ' are re-queried.
        _viewModel.RaiseCanExecuteChanged()
    End Sub

    Private Sub OnDataSourceChanged(sender As Object, e As RoutedPropertyChangedEventArgs(Of IEnumerable))
        ' A new data source changes the rows that commands act on, so their availability is
        ' re-evaluated.
        _viewModel.RaiseCanExecuteChanged()
    End Sub

    Protected Overrides Sub AddListeners()
        ' Each subscription is wrapped in a weak listener owned by _compositeDisposable, so
        ' disposing that collection detaches the handler. The add and remove lambdas ignore their
        ' argument and attach the named method directly.
        _compositeDisposable.Add(
            New Livet.EventListeners.WeakEvents.LivetWeakEventListener(Of EventHandler, RoutedEventArgs)(
                    Function(h) New EventHandler(Function() h),
                    Sub(h)
                        AddHandler Loaded, AddressOf OnLoaded
                    End Sub,
                    Sub(h)
                        RemoveHandler Loaded, AddressOf OnLoaded
                    End Sub,
                    AddressOf OnLoaded))

        _compositeDisposable.Add(
            New Livet.EventListeners.WeakEvents.LivetWeakEventListener(Of EventHandler, RoutedPropertyChangedEventArgs(Of IEnumerable))(
                    Function(h) New EventHandler(Function() h),
                    Sub(h)
                        AddHandler XamDataGrid1.DataSourceChanged, AddressOf OnDataSourceChanged
                    End Sub,
                    Sub(h)
                        RemoveHandler XamDataGrid1.DataSourceChanged, AddressOf OnDataSourceChanged
                    End Sub,
                    AddressOf OnDataSourceChanged))

        _compositeDisposable.Add(
            New Livet.EventListeners.WeakEvents.LivetWeakEventListener(Of EventHandler, RecordFilterChangedEventArgs)(
                    Function(h) New EventHandler(Function() h),
                    Sub(h)
                        AddHandler XamDataGrid1.RecordFilterChanged, AddressOf OnRecordFilterChanged
                    End Sub,
                    Sub(h)
                        RemoveHandler XamDataGrid1.RecordFilterChanged, AddressOf OnRecordFilterChanged
                    End Sub,
                    AddressOf OnRecordFilterChanged))
    End Sub
    ''' <summary>
    ''' Only configuration and file-load errors are swallowed. Other exceptions, such as an
    ''' IOException while writing the XML, propagate out of OnClosing.
    ''' </summary>
    Private Sub SaveSettings()
        Try
            Dim fields As FieldCollection = XamDataGrid1.FieldLayouts(0).Fields
            If ApplicationDeployment.IsNetworkDeployed Then
                ' ClickOnce付きのインストーラー

                ' 列情報を得る
                Dim fieldInfos As String = ""
                For Each f As Field In fields
                    ' Each field adds one entry. SetSettings later splits this string on ';' and
                    ' '|', so the format produced here must match that parsing.
                    fieldInfos &= FieldsSection.GetFieldInfoString(f)
                Next
                ' 列情報を設定に保存する
                Dim settings As New DriverBillSearchFieldsSetting With {
                    .Fields = fieldInfos,
                    .DriverGroupName = _viewModel.SelectedGroup?.Name
                    }
                Dim s As New XmlSerializer(GetType(DriverBillSearchFieldsSetting))
                ' Create empties an existing file first, so a shorter document leaves none
                ' of the previous content behind, and makes the file when it is missing.
                Using fs As New FileStream(ApplicationDeployment.CurrentDeployment.DataDirectory & "\driver_bill_search_fields_setting.xml", FileMode.Create, FileAccess.Write)
                    ' The whole settings object is written, including a null group name when no
                    ' group is selected.
                    s.Serialize(fs, settings)
                End Using
            Else
                ' クリックワンスではない
                Dim config As Configuration = ConfigurationExpress.GetConfiguration()
                ' With no section, nothing is saved in this path.
                Dim section As DriverBillSearchFieldsSection = FieldsSection.GetSection(Of DriverBillSearchFieldsSection)(config)
                If section IsNot Nothing Then
                    ' 列情報を得る
                    Dim fieldInfos As String = ""
                    For Each f As Field In fields
                        fieldInfos &= FieldsSection.GetFieldInfoString(f)
                    Next
                    ' 列情報を設定に保存する
                    section.Fields = fieldInfos
                    ' The ?. operator stores Nothing when no group is selected.
                    section.DriverGroupName = _viewModel.SelectedGroup?.Name
                    ' Modified writes back only the settings that changed.
                    config.Save(ConfigurationSaveMode.Modified)
                End If
            End If
        Catch ex As System.Configuration.ConfigurationErrorsException
            Return
        Catch ex As FileLoadException
            Return
        End Try
    End Sub

    Private Sub SetSettings()
        ' The InvalidOperationException handler covers only the ClickOnce branch. The outer
        ' handlers cover both branches.
        Try
            Dim fields As FieldCollection = XamDataGrid1.FieldLayouts(0).Fields
            If ApplicationDeployment.IsNetworkDeployed Then
                ' ClickOnce付きのインストーラー

                Try
                    ' 列情報を得る

                    Dim fieldInfos As String = ""
                    Dim s As New XmlSerializer(GetType(DriverBillSearchFieldsSetting))
                    ' With no file yet, the default layout stays. An empty or malformed file
                    ' makes Deserialize throw InvalidOperationException, which is handled
                    ' below by keeping the default layout.
                    If Not File.Exists(ApplicationDeployment.CurrentDeployment.DataDirectory & "\driver_bill_search_fields_setting.xml") Then
                        Return
                    End If
                    Using fs As New FileStream(ApplicationDeployment.CurrentDeployment.DataDirectory & "\driver_bill_search_fields_setting.xml", FileMode.OpenOrCreate, FileAccess.Read)
                        ' A Nothing result leaves fieldInfos empty, so the check below returns
                        ' with the default layout.
                        Dim settings As DriverBillSearchFieldsSetting = CType(s.Deserialize(fs), DriverBillSearchFieldsSetting)
                        If settings IsNot Nothing Then
                            fieldInfos = settings.Fields
                            ' The group is chosen before the empty-fields check, so it is restored
                            ' even when no field entries were stored. A name that matches no group
                            ' sets SelectedGroup to Nothing.
                            _viewModel.SelectedGroup = _viewModel.Groups.FirstOrDefault(Function(g) g.Name = settings.DriverGroupName)
                        End If
                    End Using
                    If String.IsNullOrEmpty(fieldInfos) Then
                        Return
                    End If
                    ' For "A|1|2|3;B|x", the first entry has four parts and is applied if the grid
                    ' has a field named A. The second has two parts and is skipped. An empty piece
                    ' splits into one part and is skipped too.
                    Dim arrayFields As String() = fieldInfos.Split(";"c)
                    For Each info As String In arrayFields
                        Dim b As String() = info.Split("|"c)
                        If b.Length >= 4 Then
                            ' 格納している列を上書きしないため
                            If fields.IndexOf(b(0)) <> -1 Then
                                ' The field is looked up by the name in b(0), and SetField
                                ' receives the whole part array.
                                FieldsSection.SetField(fields(b(0)), b)
                            End If
                        End If
                    Next
                Catch ex As InvalidOperationException
                    ' 設定ファイルの読み込みに失敗した場合、xmlファイルを捨てたときと同じ動作

                    NativeMethods.SHMessageBoxCheck(WindowHelper.GetCurrentWindowHandle(), "列情報設定ファイルの読み込みに失敗しました。既定の設定に復旧します。", "下払請求検索", 48, 0, "Belmeren.dss.Business.DriverBillSearchWindow.SetSettings")
                End Try
            Else
                ' クリックワンスではない

                Dim config As Configuration = ConfigurationExpress.GetConfiguration()
                Dim section As DriverBillSearchFieldsSection = FieldsSection.GetSection(Of DriverBillSearchFieldsSection)(config)
                If section IsNot Nothing Then
                    ' 列幅を引き当てる
                    Dim fieldInfos As String = section.Fields
                    ' This return comes before the group is restored at the end, so here an empty
                    ' field string also leaves the selected group unchanged.
                    If String.IsNullOrEmpty(fieldInfos) Then
                        Return
                    End If
                    Dim arrayFields As String() = fieldInfos.Split(";"c)
                    For Each info As String In arrayFields
                        Dim b As String() = info.Split("|"c)
                        If b.Length >= 4 Then
                            ' 格納している列を上書きしないため
                            If fields.IndexOf(b(0)) <> -1 Then
                                FieldsSection.SetField(fields(b(0)), b)
                            End If
                        End If
                    Next
                    ' A missing or unmatched group name sets SelectedGroup to Nothing.
                    _viewModel.SelectedGroup = _viewModel.Groups.FirstOrDefault(Function(g) g.Name = section.DriverGroupName)
                End If
            End If
        Catch ex As System.Configuration.ConfigurationErrorsException
            ' Configuration and file-load errors leave the grid as it stands, with any entries not
            ' yet applied keeping their defaults.
            Return
        Catch ex As FileLoadException
            Return
        End Try
    End Sub
End Class

' Shows daily driver billing rows in a grid bound to a view model taken from the window's
' DataContext, and keeps the grid's column layout between sessions. The constructor registers
' weakly held listeners for the grid's column moves, the Loaded event and view-model property
' changes. On load, the designed layout is captured as the default and then replaced by the stored
' settings. A network-deployed install stores only the column layout, in an XML file; any other
' install uses a configuration section that also keeps the account date and driver name. Closing
' saves these settings, then releases the listeners, the bindings and the view model.
Imports Belmeren.dss.Forms2
Imports Livet.Mvvm.IO
Imports System.Windows
Imports System.ComponentModel
Imports Infragistics.Windows.DataPresenter.Events
Imports Infragistics.Windows.Controls.Events
Imports Belmeren.Tools.Controls2
Imports Belmeren.Tools.Presentation
Imports Belmeren.Tools.Utilities
Imports Belmeren.dss.Business
Imports GrapeCity.Windows.InputMan
Imports Belmeren.Mivetia.Windows
Imports System.Configuration
Imports Infragistics.Windows.DataPresenter

Public NotInheritable Class DriverBillDailyWindow
    Inherits Window
    Implements IOperatable, IDisposable

    ''' <summary>
    ''' Holds the column layout string captured in OnLoaded before any stored settings are applied;
    ''' Reset restores the grid from it.
    ''' </summary>
    Private _defaultFieldsInfo As String
    ''' <summary>
    ''' Holds the weak event listeners created in AddListeners; it is disposed on close or through
    ''' Dispose.
    ''' </summary>
    Private _compositeDisposable As Livet.LivetCompositeDisposable
    Private disposedValue As Boolean
    Public Sub New()
        InitializeComponent()
        ' ViewModel must be set before AddListeners, because the property-changed listener
        ' subscribes to whatever ViewModel holds at that moment.
        ViewModel = DirectCast(DataContext, DriverBillDailyViewModel)
        AddListeners()
    End Sub
    Protected Sub Dispose(disposing As Boolean)
        ' Only a call with disposing True, made while the flag is still unset, releases the
        ' listeners and clears the DataContext; any later call only sets the flag.
        If Not disposedValue AndAlso disposing Then
            _compositeDisposable.Dispose()
            DataContext = Nothing
        End If
        disposedValue = True
    End Sub
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
    Public Property CloseParent As Boolean Implements IOperatable.CloseParent
    Public Property OperatorInfo As OperatorInfo Implements IOperatable.OperatorInfo
        <DebuggerNonUserCode()>
        Get
            Return ViewModel.OperatorInfo
        End Get
        Set(ByVal value As OperatorInfo)
            ViewModel.OperatorInfo = value
        End Set
    End Property
    ''' <summary>
    ''' The view model is held weakly, so this window alone does not keep it alive.
    ''' </summary>
    Private _weakViewModel As WeakReference
    Public Property ViewModel As DriverBillDailyViewModel
        <DebuggerNonUserCode()>
        Get
            ' Returns Nothing when no reference is stored or when its target has already been
            ' collected.
            Return If(_weakViewModel Is Nothing, Nothing, DirectCast(_weakViewModel.Target, DriverBillDailyViewModel))
        End Get

        Private Set(ByVal value As DriverBillDailyViewModel)
            If value Is Nothing Then
                _weakViewModel = Nothing
            Else
                _weakViewModel = New WeakReference(value)
            End If
        End Set
    End Property
    Private Sub OnLoaded(ByVal sender As Object, ByVal e As RoutedEventArgs)
        Try
            ' The default layout must be read before SetSettings changes the fields; otherwise
            ' Reset would bring back the saved layout instead of the designed one. Any exception
            ' during load is swallowed, and the grid keeps its designed layout.
            _defaultFieldsInfo = FieldsSection.GetDefaultFieldsInfo(XamDataGrid1.FieldLayouts(0).Fields)
            SetSettings()
        Catch ex As Exception

        End Try
    End Sub
    Protected Overrides Sub OnClosing(e As CancelEventArgs)
        ' Saving runs inside Try so that the cleanup in Finally still happens if an exception
        ' escapes SaveSettings.
        MyBase.OnClosing(e)
        Try
            SaveSettings()
        Finally
            _compositeDisposable.Dispose()
            UIChildFinder.ClearAllBindings(Me)
            ' The DataContext change to Nothing that follows is ignored by OnDataContextChanged,
            ' so ViewModel stays empty.
            ViewModel = Nothing
            Me.DataContext = Nothing
        End Try
    End Sub
    Private Sub OnDataContextChanged(sender As Object, e As DependencyPropertyChangedEventArgs) Handles Me.DataContextChanged
        If e.NewValue IsNot Nothing Then
            ViewModel = DirectCast(e.NewValue, DriverBillDailyViewModel)
            ' In reference mode, every column of the first layout becomes read-only, and nothing
            ' in this window turns editing back on.
            If ViewModel.IsReference Then
                For Each fld As Field In XamDataGrid1.FieldLayouts(0).Fields
                    fld.Settings.AllowEdit = False
                Next
            End If
        End If
    End Sub
    Private Sub OnFieldPositionChanging(sender As Object, e As FieldPositionChangingEventArgs)
        ' A move of a column pinned to the near edge is cancelled, so pinned columns keep their
        ' place.
        If DirectCast(e.Field, FieldItem).FixedLocation = FixedFieldLocation.FixedToNearEdge Then e.Cancel = True
    End Sub
    Private Sub OnViewModelPropertyChanged(sender As Object, e As PropertyChangedEventArgs)
        If e.PropertyName = "IsRegistered" Then
            Dim model As DriverBillDailyViewModel = DirectCast(sender, DriverBillDailyViewModel)
            Dim flds As FieldCollection = XamDataGrid1.FieldLayouts(0).Fields
            ' A registered bill locks the price, agreement, toll, discount and extra columns
            ' listed below, and an unregistered one unlocks them; other columns keep their current
            ' setting.
            Dim bAllow As Boolean = Not model.IsRegistered
            flds("PriceBase").Settings.AllowEdit = bAllow
            flds("PriceStopAt").Settings.AllowEdit = bAllow
            flds("PriceExtra").Settings.AllowEdit = bAllow
            flds("PriceStorage").Settings.AllowEdit = bAllow
            flds("PriceWait").Settings.AllowEdit = bAllow
            flds("PriceCancel").Settings.AllowEdit = bAllow
            flds("Agreed").Settings.AllowEdit = bAllow
            flds("ReallyTollway").Settings.AllowEdit = bAllow
            flds("Discount").Settings.AllowEdit = bAllow
            flds("Extra1").Settings.AllowEdit = bAllow
            flds("Extra2").Settings.AllowEdit = bAllow
            flds("Extra3").Settings.AllowEdit = bAllow
            flds("Extra4").Settings.AllowEdit = bAllow

        End If
    End Sub
    Private Sub AddListeners()
        _compositeDisposable = New Livet.LivetCompositeDisposable
        ' Each listener is given actions that add and remove its handler, and disposing the
        ' composite disposable runs those remove actions.
        _compositeDisposable.Add(New Livet.EventListeners.WeakEvents.LivetWeakEventListener(Of EventHandler, FieldPositionChangingEventArgs)(
            Function(h) New EventHandler(Function(s, ev) h),
            Sub()
                AddHandler XamDataGrid1.FieldPositionChanging, AddressOf OnFieldPositionChanging
            End Sub,
            Sub()
                RemoveHandler XamDataGrid1.FieldPositionChanging, AddressOf OnFieldPositionChanging
            End Sub,
            AddressOf OnFieldPositionChanging))
        _compositeDisposable.Add(New Livet.EventListeners.WeakEvents.LivetWeakEventListener(Of EventHandler, RoutedEventArgs)(
            Function(h) New EventHandler(Function(s, ev) h),
            Sub()
                AddHandler Loaded, AddressOf OnLoaded
            End Sub,
            Sub()
                RemoveHandler Loaded, AddressOf OnLoaded
            End Sub,
            AddressOf OnLoaded))
        ' Subscribes only to the view model that is current at construction; a view model set
        ' later through the DataContext is not subscribed here.
        _compositeDisposable.Add(New Livet.EventListeners.WeakEvents.PropertyChangedWeakEventListener(ViewModel, AddressOf OnViewModelPropertyChanged))
    End Sub
    Public Sub Reset() Implements IOperatable.Reset
        ' Only on Yes are the sort columns cleared and the fields rebuilt from the default string
        ' captured in OnLoaded.
        If MessageBox.Show(Me, "列の設定を初期化しますか?", "ドライバー1日請求", MessageBoxButton.YesNo) = MessageBoxResult.Yes Then
            XamDataGrid1.FieldLayouts(0).SortedFields.Clear()
            FieldsSection.SetFieldsFromDefaultString(XamDataGrid1.FieldLayouts(0).Fields, _defaultFieldsInfo)
        End If
    End Sub
    Public Sub ShowWindow(parent As Window) Implements IOperatable.ShowWindow
        ' Opens the window modally, so this call returns only after the window has closed.
        ShowDialog()
    End Sub
    Private Sub SaveSettings()
        Try
            Dim flds As FieldCollection = XamDataGrid1.FieldLayouts(0).Fields
            ' A network-deployed install keeps only the column layout, in an XML file; other
            ' installs write the configuration section, which also holds the date and the driver.
            If Deployment.Application.ApplicationDeployment.IsNetworkDeployed Then
                FieldsSetting.SaveFieldsFromSetting(Of DriverBillDailyFieldsSetting)(flds, "delivery_form_setting.xml")
            Else
                Dim cfg As System.Configuration.Configuration = ConfigurationExpress.GetConfiguration
                Dim setting As DriverBillDailyFieldSection = FieldsSection.GetSection(Of DriverBillDailyFieldSection)(cfg)
                If setting IsNot Nothing Then
                    ' SetSettings reads this text back by splitting it on ";" into entries and
                    ' each entry on "|".
                    Dim s As String = ""
                    For Each fld As Field In flds
                        s += FieldsSection.GetFieldInfoString(fld)
                    Next
                    setting.Fields = s
                    ' When the view model has no account date, the current date is stored instead.
                    setting.AccountDate = ViewModel.AccountDate.GetValueOrDefault(Date.Now)
                    setting.DriverName = comboDriver.Text
                    cfg.Save(ConfigurationSaveMode.Modified)
                End If
            End If
        Catch ex2 As ConfigurationErrorsException
        Catch e2 As IO.FileLoadException

        End Try
    End Sub
    Private Sub SetSettings()
        Try
            Dim flds As FieldCollection = XamDataGrid1.FieldLayouts(0).Fields
            If Deployment.Application.ApplicationDeployment.IsNetworkDeployed Then
                FieldsSetting.SetFieldsFromSetting(Of DriverBillDailyFieldsSetting)(XamDataGrid1.FieldLayouts(0).Fields, "delivery_form_setting.xml")
            Else
                Dim sct As DriverBillDailyFieldSection = FieldsSection.GetSection(Of DriverBillDailyFieldSection)(ConfigurationExpress.GetConfiguration)
                If sct IsNot Nothing Then
                    Dim fieldInfos As String = sct.Fields
                    ' When no layout has been stored, the account date and the driver name are not
                    ' restored either.
                    If String.IsNullOrEmpty(fieldInfos) Then
                        Exit Sub
                    End If
                    ' An entry with fewer than four parts, or whose first part names no field in
                    ' the grid, is skipped. For example, an empty piece after a trailing ";"
                    ' splits into one part and is ignored.
                    Dim ss() As String = fieldInfos.Split(";"c)
                    Dim i As Integer
                    Dim column() As String
                    For i = 0 To ss.Length - 1
                        column = ss(i).Split("|"c)
                        If column.Length >= 4 AndAlso flds.IndexOf(column(0)) <> -1 Then
                            FieldsSection.SetField(flds(column(0)), column)
                        End If
                    Next
                    ' A registered bill keeps the view model's own date and the current driver
                    ' text; only the column layout is restored.
                    If ViewModel.IsRegistered Then Exit Sub
                    ' Year 1 is the default Date value, which means no date was stored, so the
                    ' account date is cleared instead of being set.
                    If sct.AccountDate.Year = 1 Then
                        ViewModel.AccountDate = Nothing
                    Else
                        ViewModel.AccountDate = sct.AccountDate
                    End If
                    comboDriver.Text = sct.DriverName
                End If
            End If
        Catch ex2 As ConfigurationErrorsException
        Catch e2 As IO.FileLoadException

        End Try
    End Sub
End Class

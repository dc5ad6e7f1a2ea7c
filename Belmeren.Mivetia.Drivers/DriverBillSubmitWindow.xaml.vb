' Edits and persists the column layout of the driver bill grid, along with the view model's
' IsShowNoCharge flag. The constructor takes the view model from the DataContext that
' InitializeComponent sets up, hands it the grid and registers a Loaded listener. On load,
' SetSettings reapplies the saved layout. On closing, SaveSettings writes the current layout back.
' A network-deployed (ClickOnce) instance uses an XML file in the deployment data directory; any
' other instance uses a custom section of the application configuration.
Imports Infragistics.Windows.DataPresenter
Imports Livet.EventListeners.WeakEvents
Imports System.Configuration
Imports System.ComponentModel
Imports System.Deployment.Application
Imports System.IO
Imports System.Windows
Imports System.Xml.Serialization
Imports Belmeren.dss.Forms2
Imports Belmeren.Mivetia.Common
Imports Belmeren.Mivetia.Windows
Imports Belmeren.Tools.Controls2
Imports Belmeren.Tools.Presentation
Imports Belmeren.Tools.Utilities
Imports Belmeren.Tools.Win32

''' <summary>
''' DriverBillSubmitWindow.xaml の相互作用ロジック
''' </summary>
Partial Public Class DriverBillSubmitWindow
	Inherits BaseWindow

#Region "メンバ変数"

	''' <summary>
	''' Cached from DataContext. Every property and settings method reads it, so it must be non-null
	''' before they run.
	''' </summary>
	Private _viewModel As DriverBillSubmitViewModel

#End Region

#Region "コンストラクタ"

	Public Sub New()
		InitializeComponent()

           ' ViewModel情報取得
           _viewModel = CType(DataContext, DriverBillSubmitViewModel)

           ' The view model gets the grid as a DataPresenterBase, so it can work on the grid
           ' without knowing the concrete control type.
           If XamDataGrid1 IsNot Nothing Then
               _viewModel.DataPresenter = CType(XamDataGrid1, DataPresenterBase)
           End If

           MainGrid = XamDataGrid1

           AddListeners()
       End Sub

#End Region

#Region "オーバーライド"

       '----------------------------------------------------------------------
       '　プロパティ宣言
       '----------------------------------------------------------------------
       Public Overrides Property OperatorInfo() As OperatorInfo
           Get
               ' The value lives only in the view model, so the window and the view model always
               ' see the same operator.
               Return _viewModel.OperatorInfo
           End Get
           Set(ByVal Value As OperatorInfo)
               _viewModel.OperatorInfo = Value
           End Set
       End Property

       '----------------------------------------------------------------------
       '　イベント処理ウィンドウClosing
       '----------------------------------------------------------------------
       Protected Overrides Sub OnClosing(ByVal e As CancelEventArgs)
		' Settings are saved after the base closing logic, whatever e.Cancel holds afterwards.
		MyBase.OnClosing(e)

		SaveSettings()
       End Sub

#End Region

#Region "リスナーの登録"

	''' <summary>
	''' Refreshes the cached view model when DataContext is replaced and hands the grid to the new
	''' instance.
	''' </summary>
	Private Sub OnDataContextChanged(ByVal sender As Object, ByVal e As DependencyPropertyChangedEventArgs)
		_viewModel = CType(DataContext, DriverBillSubmitViewModel)

           If XamDataGrid1 IsNot Nothing Then
               _viewModel.DataPresenter = CType(XamDataGrid1, DataPresenterBase)
           End If
       End Sub

	''' <summary>
	''' Default field info is captured before SetSettings runs, so it reflects the layout declared
	''' in XAML rather than the restored one.
	''' </summary>
	Private Sub OnLoaded(ByVal sender As Object, ByVal e As RoutedEventArgs)
           'フィールド情報の更新
           _defaultFieldsInfo = FieldsSection.GetDefaultFieldsInfo(XamDataGrid1.FieldLayouts.Item(0).Fields)

           'フィールド情報の設定
           SetSettings()

           'スクロールバーの設定
           Me.SetVerticalScrollBarVisibility()
       End Sub

       Protected Overrides Sub AddListeners()
		' The lambdas ignore h and attach OnLoaded directly. Disposing _compositeDisposable runs
		' the remove lambda, which detaches Loaded.
		_compositeDisposable.Add(
			New LivetWeakEventListener(Of EventHandler, RoutedEventArgs)(
				Function(h) New EventHandler(Sub(s, args) h(s, CType(args, RoutedEventArgs))),
				Sub(h) AddHandler Me.Loaded, AddressOf OnLoaded,
				Sub(h) RemoveHandler Me.Loaded, AddressOf OnLoaded,
				AddressOf OnLoaded))
       End Sub
#End Region

#Region "設定"

       Private Sub SaveSettings()
           Try
               Dim fields As FieldCollection = XamDataGrid1.FieldLayouts.Item(0).Fields

               ' The file and configuration branches build the same field string, so the two
               ' stores stay interchangeable.
               If ApplicationDeployment.IsNetworkDeployed Then
                   Dim fieldInfos As String = ""
                   For Each field As Field In fields
                       fieldInfos &= FieldsSection.GetFieldInfoString(field)
                   Next

                   ' The grid layout and the no-charge filter are stored together, and SetSettings
                   ' restores them together.
                   Dim setting As New DriverBillSubmitFieldsSetting With {.Fields = fieldInfos, .IsShowNoCharge = _viewModel.IsShowNoCharge}
                   Dim serializer As New XmlSerializer(GetType(DriverBillSubmitFieldsSetting))
                   ' Create makes the file on the first save and truncates an existing one.
                   Using stream As New FileStream(ApplicationDeployment.CurrentDeployment.DataDirectory & "\driver_bill_submit_fields_setting.xml", FileMode.Create, FileAccess.Write)
                       serializer.Serialize(stream, setting)
                   End Using
               Else
                   Dim config As System.Configuration.Configuration = ConfigurationExpress.GetConfiguration()
                   Dim section As DriverBillSubmitFieldsSection = FieldsSection.GetSection(Of DriverBillSubmitFieldsSection)(config)
                   ' Without the section, nothing is saved, and the config file is left untouched.
                   If section IsNot Nothing Then
                       Dim fieldInfos As String = ""
                       For Each field As Field In fields
                           fieldInfos &= FieldsSection.GetFieldInfoString(field)
                       Next

                       section.Fields = fieldInfos
                       section.IsShowNoCharge = _viewModel.IsShowNoCharge
                       ' Modified writes back only the settings that changed.
                       config.Save(ConfigurationSaveMode.Modified)
                   End If
               End If

               ' Reached only when saving threw none of the exceptions caught below. If one of
               ' them is thrown, the data source stays attached.
               XamDataGrid1.DataSource = Nothing
           Catch ex As ConfigurationErrorsException
           Catch ex As FileLoadException
           End Try
       End Sub

       Private Sub SetSettings()
           Try
               Dim fields As FieldCollection = XamDataGrid1.FieldLayouts.Item(0).Fields

               If ApplicationDeployment.IsNetworkDeployed Then
                   Try
                       Dim fieldInfos As String = ""
                       Dim serializer As New XmlSerializer(GetType(DriverBillSubmitFieldsSetting))
                       ' With no file yet, the default layout stays.
                       If Not File.Exists(ApplicationDeployment.CurrentDeployment.DataDirectory & "\driver_bill_submit_fields_setting.xml") Then
                           Return
                       End If
                       ' The existence check above means this opens an existing file; reading
                       ' never starts from an empty file created here.
                       Using stream As New FileStream(ApplicationDeployment.CurrentDeployment.DataDirectory & "\driver_bill_submit_fields_setting.xml", FileMode.OpenOrCreate, FileAccess.Read)
                           Dim setting As DriverBillSubmitFieldsSetting = CType(serializer.Deserialize(stream), DriverBillSubmitFieldsSetting)
                           ' IsShowNoCharge is restored here before the empty-fields check, so a
                           ' file with an empty Fields value still restores the flag.
                           If setting IsNot Nothing Then
                               fieldInfos = setting.Fields
                               _viewModel.IsShowNoCharge = setting.IsShowNoCharge
                           End If
                       End Using

                       If String.IsNullOrEmpty(fieldInfos) Then
                           Return
                       End If

                       ' Each ';'-separated entry is split on '|'. For "Name|a|b|c", the four
                       ' values pass the length check, and the entry is applied only if the grid
                       ' has a field keyed "Name". Entries for unknown columns or with fewer parts
                       ' are skipped.
                       For Each fieldInfo As String In fieldInfos.Split(";"c)
                           Dim values As String() = fieldInfo.Split("|"c)
                           If values.Length >= 4 AndAlso fields.IndexOf(values(0)) <> -1 Then
                               FieldsSection.SetField(fields(values(0)), values)
                           End If
                       Next
                   Catch ex As InvalidOperationException
                       ' SHMessageBoxCheck offers a don't-show-again choice keyed by the final
                       ' string. The message says the column settings file could not be read and
                       ' the defaults are restored.
                       NativeMethods.SHMessageBoxCheck(WindowHelper.GetCurrentWindowHandle(), "列情報設定ファイルの読み込みに失敗しました。既定の設定に復旧します。", "下払請求書発行", 48, 0, "Belmeren.Mivetia.Drivers.DriverBillSubmitWindow.SetSettings")
                   End Try
               Else
                   Dim section As DriverBillSubmitFieldsSection = FieldsSection.GetSection(Of DriverBillSubmitFieldsSection)(ConfigurationExpress.GetConfiguration())
                   If section IsNot Nothing Then
                       Dim fieldInfos As String = section.Fields
                       ' Unlike the file branch, an empty Fields value returns before
                       ' IsShowNoCharge is read, so the flag keeps its current value.
                       If String.IsNullOrEmpty(fieldInfos) Then
                           Return
                       End If

                       For Each fieldInfo As String In fieldInfos.Split(";"c)
                           Dim values As String() = fieldInfo.Split("|"c)
                           If values.Length >= 4 AndAlso fields.IndexOf(values(0)) <> -1 Then
                               FieldsSection.SetField(fields(values(0)), values)
                           End If
                       Next

                       _viewModel.IsShowNoCharge = section.IsShowNoCharge
                   End If
               End If
           Catch ex As ConfigurationErrorsException
           Catch ex As FileLoadException
           End Try
       End Sub

#End Region

   End Class

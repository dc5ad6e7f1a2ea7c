' Code-behind for the driver bill history window, which restores and saves the layout of its
' XamDataGrid columns and the view model's IsShowNoCharge flag. The constructor takes the view
' model from DataContext, gives it the grid, and registers a weak Loaded listener. On load the
' default field definitions are captured first, and then any saved layout is applied. On closing,
' the base handling runs before the layout is saved. Storage depends on deployment: a ClickOnce
' install uses an XML file in the deployment data directory, and any other install uses a section
' of the application configuration.
Option Strict On
Option Explicit On

Imports System.ComponentModel
Imports System.Deployment.Application
Imports System.IO
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Markup
Imports System.Xml.Serialization
Imports Infragistics.Windows.DataPresenter
Imports Belmeren.dss.Forms2
Imports Belmeren.Mivetia.Windows
Imports Belmeren.Tools.Controls2
Imports Belmeren.Tools.Presentation
Imports Belmeren.Tools.Win32
Imports Belmeren.Tools.Utilities
Imports System.Configuration

'******************************************************************************
'Class Name    : DriverBillHistoryWindow
'In名          : OperatorInfo - Information of the operator logged in.
'Out名         : Nothing.
'Returns       : Nothing.
'Function      : 下払請求履歴ウインドウクラス
'Notes         : 
'Programmer    : 
'Date Created  : 
'Date Modified : 
'Version       : 
'******************************************************************************
Partial Public Class DriverBillHistoryWindow
    Inherits BaseWindow

#Region "Variable"
    ''' <summary>
    ''' Holds the view model read from DataContext, and is replaced whenever DataContext changes.
    ''' Every window property and both settings methods go through it.
    ''' </summary>
    Private _viewModel As DriverBillHistoryViewModel

#End Region

#Region "Constructor"
    '******************************************************************************
    'Procedure     : New
    'In名          : 
    'Returns       : 
    'Function      : コンストラクタ
    'Notes         : 
    'Programmer    : 
    'Date Created  : 
    'Date Modified : 
    'Version       : 
    '******************************************************************************
    Public Sub New()
        InitializeComponent()
        ' DataContext must already be set by InitializeComponent from the XAML. CType throws
        ' InvalidCastException if it holds any other type.
        _viewModel = CType(DataContext, DriverBillHistoryViewModel)
        If Not XamDataGrid1 Is Nothing Then
            _viewModel.DataPresenter = XamDataGrid1
        End If
        ' Assigned even when XamDataGrid1 is Nothing, unlike the view model's DataPresenter just
        ' above.
        MyBase.MainGrid = XamDataGrid1

        ' Registers OnLoaded, so the settings are restored only after the grid's field layouts
        ' exist.
        Call AddListeners()
    End Sub

#End Region

#Region "Property"
    '******************************************************************************
    'Property Name : OperatorInfo
    'In名          : 
    'Out名         : 
    'Returns       : 
    'Function      : 操作者情報のIF
    'Notes         : 
    'Programmer     : 
    'Date Created  : 
    'Date Modified : 
    'Version       : 
    '******************************************************************************
    Public Overrides Property OperatorInfo() As OperatorInfo
        Get
            ' The window stores no operator state of its own; both accessors pass straight through
            ' to the view model.
            OperatorInfo = _viewModel.OperatorInfo
        End Get
        Set(ByVal value As OperatorInfo)
            _viewModel.OperatorInfo = value
        End Set
    End Property

#End Region

#Region "Protected Method"
    '******************************************************************************
    'Procedure     : OnClosing
    'In名          : 
    'Returns       : 
    'Function      : ウィンドウ終了イベント(VMの処理の後に実行したい処理)
    'Notes         : 
    'Programmer    : 
    'Date Created  : 
    'Date Modified : 
    'Version       : 
    '******************************************************************************
    Protected Overrides Sub OnClosing(ByVal e As CancelEventArgs)
        ' The base closing logic runs first, so the settings are saved after it. The save happens
        ' even if e.Cancel was set.
        MyBase.OnClosing(e)
        ' 設定値を保存
        Call SaveSettings()
    End Sub

#End Region

#Region "Private Method"

    'Procedure _   : OnDataContextChanged
    'In名          : Instance-オブジェクト、sender-送信元、e-イベント引数
    'Returns       : 
    'Function      : DataContext変更のイベント処理
    'Notes         : 
    'Programmer    : 
    'Date Created  : 
    'Date Modified : 
    'Version       : 
    Private Sub OnDataContextChanged(ByVal sender As Object, ByVal e As System.Windows.DependencyPropertyChangedEventArgs)

        ' View Modelをセットする
        _viewModel = CType(DataContext, DriverBillHistoryViewModel)
        'DataPresenterをセットする
        If XamDataGrid1 IsNot Nothing Then
            ' Keeps the grid attached to whichever view model the new DataContext supplies,
            ' mirroring the constructor.
            _viewModel.DataPresenter = XamDataGrid1
        End If

    End Sub

    '******************************************************************************
    'Procedure     : OnLoaded
    'In名          : 
    'Returns       : 
    'Function      : ロード完了イベント
    'Notes         : 
    'Programmer    : 
    'Date Created  : 
    'Date Modified : 
    'Version       : 
    '******************************************************************************
    Private Sub OnLoaded(sender As Object, e As System.Windows.RoutedEventArgs)
        ' 既定のフィールド定義を設定
        _defaultFieldsInfo = Belmeren.Tools.Controls2.FieldsSection.GetDefaultFieldsInfo(XamDataGrid1.FieldLayouts(0).Fields)
        '設定値があればフィールドの幅等を設定
        Call SetSettings()
        ' Runs last, after SetSettings has applied any saved column widths.
        Call MyBase.SetVerticalScrollBarVisibility()
    End Sub

    '******************************************************************************
    'Procedure     : AddListeners
    'In名          : 
    'Returns       : 
    'Function      : イベント設定
    'Notes         : 
    'Programmer    : 
    'Date Created  : 
    'Date Modified : 
    'Version       : 
    '******************************************************************************
    Protected Overrides Sub AddListeners()
        ' The weak listener attaches the Loaded handler when it is created and detaches it when
        ' disposed. Adding it to _compositeDisposable ties that detachment to the window's
        ' disposal.
        _compositeDisposable.Add(New Livet.EventListeners.WeakEvents.LivetWeakEventListener(Of EventHandler, RoutedEventArgs)(
            Function(h) New EventHandler(Function() h),
            Sub()
                AddHandler Me.Loaded, AddressOf OnLoaded
            End Sub,
            Sub()
                RemoveHandler Me.Loaded, AddressOf OnLoaded
            End Sub,
            AddressOf OnLoaded))
    End Sub

    ''' <summary>
    ''' Writes the current layout of every grid field, plus IsShowNoCharge, to whichever store the
    ''' deployment mode selects.
    ''' </summary>
    Private Sub SaveSettings()
        ' Only configuration and file-load errors are swallowed, so a save failure of those kinds
        ' does not stop the window closing. Other exceptions, such as serialization failures,
        ' propagate out of OnClosing.
        Try
            Dim fields As FieldCollection = XamDataGrid1.FieldLayouts(0).Fields

            ' The choice between the XML file and the configuration section must match the one
            ' made in SetSettings, or a saved layout is never read back.
            If ApplicationDeployment.IsNetworkDeployed Then
                ' ClickOnce
                Dim fieldInfos As String = String.Empty

                For Each field As Field In fields
                    ' No separator is added here. SetSettings splits the joined text on ";" and
                    ' "|", so each entry is delimited only by what GetFieldInfoString returns.
                    fieldInfos += FieldsSection.GetFieldInfoString(field)
                Next

                Dim setting As DriverBillHistoryFieldsSetting = New DriverBillHistoryFieldsSetting() With {.Fields = fieldInfos, .IsShowNoCharge = _viewModel.IsShowNoCharge}
                Dim serializer As XmlSerializer = New XmlSerializer(GetType(DriverBillHistoryFieldsSetting))

                ' Create makes the file on the first save and truncates an existing one.
                Using writer As New System.IO.FileStream(ApplicationDeployment.CurrentDeployment.DataDirectory + "\driver_bill_history_fields_setting.xml", FileMode.Create, FileAccess.Write)
                    serializer.Serialize(writer, setting)
                End Using
            Else
                ' In a non-ClickOnce install nothing is saved when the section is absent.
                ' ConfigurationSaveMode.Modified writes only the changed values.
                Dim config As System.Configuration.Configuration = ConfigurationExpress.GetConfiguration()
                Dim section As DriverBillHistoryFieldsSection = FieldsSection.GetSection(Of DriverBillHistoryFieldsSection)(config)

                If section IsNot Nothing Then
                    Dim fieldInfos As String = String.Empty

                    For Each field As Field In fields
                        fieldInfos += FieldsSection.GetFieldInfoString(field)
                    Next

                    section.Fields = fieldInfos
                    section.IsShowNoCharge = _viewModel.IsShowNoCharge
                    config.Save(ConfigurationSaveMode.Modified)
                End If
            End If
            ' Cleared only after the field layout has been read, and skipped when a caught
            ' exception jumps past it.
            XamDataGrid1.DataSource = Nothing
        Catch ex As ConfigurationErrorsException

        Catch ex As FileLoadException

        End Try
    End Sub


    ''' <summary>
    ''' Reapplies the saved layout onto the fields defined in XAML. A missing file, section or field
    ''' list leaves the defaults in place.
    ''' </summary>
    Private Sub SetSettings()
        Try
            Dim fields As FieldCollection = XamDataGrid1.FieldLayouts(0).Fields

            If ApplicationDeployment.IsNetworkDeployed Then
                ' ClickOnce
                Try
                    Dim fieldInfos As String = String.Empty
                    Dim serializer As XmlSerializer = New XmlSerializer(GetType(DriverBillHistoryFieldsSetting))
                    Dim setting As DriverBillHistoryFieldsSetting
                    ' With no file yet, nothing is applied and IsShowNoCharge keeps its current
                    ' value.
                    If Not File.Exists(ApplicationDeployment.CurrentDeployment.DataDirectory + "\driver_bill_history_fields_setting.xml") Then
                        Exit Sub
                    End If
                    Using reader As New System.IO.FileStream(ApplicationDeployment.CurrentDeployment.DataDirectory + "\driver_bill_history_fields_setting.xml", FileMode.OpenOrCreate, FileAccess.Read)
                        ' Malformed XML makes Deserialize throw InvalidOperationException, which
                        ' the handler below turns into a warning. That warning carries a
                        ' don't-show-again key, and no field is changed.
                        setting = CType(serializer.Deserialize(reader), DriverBillHistoryFieldsSetting)
                        If setting IsNot Nothing Then
                            fieldInfos = setting.Fields
                            _viewModel.IsShowNoCharge = setting.IsShowNoCharge
                        End If
                    End Using
                    ' In this branch IsShowNoCharge has already been applied before this check, so
                    ' an empty field list still restores the flag.
                    If String.IsNullOrEmpty(fieldInfos) Then
                        Exit Sub
                    End If
                    ' For example, "Amount|a|b|c;Memo|x;" yields three entries. "Amount" is
                    ' applied if the grid has that field, "Memo|x" is skipped with only two parts,
                    ' and the trailing empty entry is skipped with one.
                    For Each fieldInfo As String In fieldInfos.Split(";"c)
                        Dim info As String() = fieldInfo.Split("|"c)

                        If info.Length >= 4 AndAlso fields.IndexOf(info(0)) <> -1 Then
                            ' The whole part array is passed, with the field name at index 0, and
                            ' SetField interprets the remaining parts.
                            FieldsSection.SetField(fields(info(0)), info)
                        End If
                    Next
                Catch ex As InvalidOperationException
                    ' 列情報設定ファイルが壊れている場合
                    NativeMethods.SHMessageBoxCheck(WindowHelper.GetCurrentWindowHandle(), "列情報設定ファイルの読み込みに失敗しました。既定の設定に復旧します。", "下払請求履歴", 48, 0, "Belmeren.Mivetia.Drivers.DriverBillHistoryWindow.SetSettings")
                End Try


            Else
                Dim section As DriverBillHistoryFieldsSection = FieldsSection.GetSection(Of DriverBillHistoryFieldsSection)(ConfigurationExpress.GetConfiguration())

                If section IsNot Nothing Then
                    Dim fieldInfos As String = section.Fields

                    ' Unlike the ClickOnce branch, an empty field list exits before IsShowNoCharge
                    ' is read, so the flag keeps its current value.
                    If String.IsNullOrEmpty(fieldInfos) Then
                        Exit Sub
                    End If

                    For Each fieldInfo As String In fieldInfos.Split(";"c)
                        Dim info As String() = fieldInfo.Split("|"c)

                        If info.Length >= 4 AndAlso fields.IndexOf(info(0)) <> -1 Then
                            FieldsSection.SetField(fields(info(0)), info)
                        End If
                    Next
                    ' Applied only after all fields have been processed, and only when the section
                    ' was found.
                    _viewModel.IsShowNoCharge = section.IsShowNoCharge
                End If
            End If

        Catch ex As ConfigurationErrorsException

        Catch ex As FileLoadException

        End Try
    End Sub

#End Region


End Class

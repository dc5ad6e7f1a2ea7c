' Supplies the version window with a version line and an install location, plus commands to open
' that location and start the Windows system information tool. The constructor copies IsQualera
' and calls SetVersionInfo, which fills Version and InstallUrl according to whether the process
' runs as a ClickOnce deployment.
Imports Livet
Imports Livet.Commands
Imports Belmeren.dss.Forms2
Imports Belmeren.Mivetia.Windows
Imports Belmeren.Tools.Utilities

''' <summary>
''' バージョン情報のViewModel
''' </summary>
Public NotInheritable Class VersionViewModel : Inherits BaseViewModel

#Region "イベント"

    ' 処理なし

#End Region

#Region "コンストラクタ"

    Public Sub New()
        Me.IsQualera = SystemInfo.IsQualera
        SetVersionInfo()
    End Sub

#End Region

#Region "公開プロパティ"

    Private _InstallUrl As String
    Private _IsQualera As Boolean
    Private _Version As String

    Public Property InstallUrl() As String
        Get
            Return Me._InstallUrl
        End Get
        Set(value As String)
            ' In VB, <> on strings treats Nothing and "" as equal, so changing between them raises
            ' no PropertyChanged.
            If Me._InstallUrl <> value Then
                Me._InstallUrl = value
                Me.RaisePropertyChanged()
            End If
        End Set
    End Property
    Public Property IsQualera() As Boolean
        <DebuggerNonUserCode()>
        Get
            Return Me._IsQualera
        End Get
        Set(value As Boolean)
            If Me._IsQualera <> value Then
                Me._IsQualera = value
                Me.RaisePropertyChanged()
            End If
        End Set
    End Property
    Public Property Version() As String
        Get
            Return _Version
        End Get
        Set(value As String)
            If Not Object.Equals(_Version, value) Then
                _Version = value
                Me.RaisePropertyChanged()
            End If
        End Set
    End Property

#End Region

#Region "公開コマンド"

    Private _DownloadCommand As ViewModelCommand
    ''' <summary>
    ''' 常に実行可能な DownloadCommand を取得します。
    ''' </summary>
    Public ReadOnly Property DownloadCommand As ViewModelCommand
        Get
            If Me._DownloadCommand Is Nothing Then
                Me._DownloadCommand = New ViewModelCommand(AddressOf Download)
            End If
            Return Me._DownloadCommand
        End Get
    End Property
    ''' <summary>
    ''' ダウンロードします。
    ''' </summary>
    Private Sub Download()
        ' Hands the URL to the shell, so it opens in the default handler for its scheme. It relies
        ' on SetVersionInfo having filled InstallUrl in the constructor.
        System.Diagnostics.Process.Start(Me.InstallUrl)
    End Sub

    Private _MsInfoCommand As ViewModelCommand
    ''' <summary>
    ''' 常に実行可能な MsInfoCommand を取得します。
    ''' </summary>
    Public ReadOnly Property MsInfoCommand As ViewModelCommand
        Get
            If _MsInfoCommand Is Nothing Then
                _MsInfoCommand = New ViewModelCommand(AddressOf MsInfo)
            End If
            Return _MsInfoCommand
        End Get
    End Property
    ''' <summary>
    ''' システム情報を表示します。
    ''' </summary>
    Private Sub MsInfo()
        ' The path to the system information tool is looked up in the MSINFO key under
        ' HKEY_LOCAL_MACHINE.
        Dim msInfoPath = CommonModule.GetKeyValue(Microsoft.Win32.Registry.LocalMachine, "SOFTWARE\Microsoft\Shared Tools\MSINFO", "Path")
        ' When no file exists at the path read from the registry, the command does nothing.
        If IO.File.Exists(msInfoPath) Then
            ' Shell starts the program with normal focus and returns without waiting for it.
            Shell(msInfoPath, AppWinStyle.NormalFocus)
        End If
    End Sub

#End Region

#Region "非公開メソッド"

    ''' <summary>
    ''' Version always begins with the application name and " バージョン ", followed by the ClickOnce
    ''' version or a fixed string.
    ''' </summary>
    Public Sub SetVersionInfo()
        'バージョン
        Version = SystemInfo.ApplicationName & " バージョン "
        If System.Deployment.Application.ApplicationDeployment.IsNetworkDeployed = True Then
            'ClickOnceで実行されている場合
            'インストールURL
            InstallUrl = System.Deployment.Application.ApplicationDeployment.CurrentDeployment.UpdateLocation.AbsoluteUri
            If Not String.IsNullOrEmpty(InstallUrl) Then
                ' Removes every occurrence of the literal text, ignoring case
                ' (CompareMethod.Text), and keeps the rest of the update location as the install
                ' URL.
                InstallUrl = Replace(InstallUrl, "Belmeren.Mivetia.Application", "", , , CompareMethod.Text)
            End If
            ' CurrentVersion.ToString gives all four parts of the deployment version.
            Version &= System.Deployment.Application.ApplicationDeployment.CurrentDeployment.CurrentVersion.ToString
        Else
            'ClickOnceではなくVisualStudioで実行されている場合
            InstallUrl = "http://setup.example"
            Version &= "2017.8.15.1"
        End If
    End Sub

#End Region

End Class

' Code-behind for a driver group window that fulfils IOperatable: OperatorInfo passes through to
' the DriverGroupViewModel taken from the DataContext in the constructor, and ShowWindow opens the
' window modally.
Option Explicit On
Option Strict On

Imports System.Windows
Imports Belmeren.dss.Forms2

Public NotInheritable Class DriverGroupWindow
    Implements IOperatable

    Private _viewModel As DriverGroupViewModel

#Region "*[ 操作者情報 ]*******************************************************************************"
    Public Sub New()

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me._viewModel = CType(Me.DataContext, DriverGroupViewModel)
    End Sub

#End Region

#Region "*[ Dispose ]**********************************************************************************"
    Private disposedValue As Boolean

    ''' <summary>
    ''' The window is closed on the first call only, whatever the disposing argument; the flag then
    ''' makes every later call do nothing.
    ''' </summary>
    Protected Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            Me.Close()
        End If
        Me.disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' このコードは変更しないでください。クリーンアップ コードを上の Dispose(ByVal disposing As Boolean) に記述します。 
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

    Public Property CloseParent As Boolean Implements IOperatable.CloseParent

    Public Property OperatorInfo As OperatorInfo Implements IOperatable.OperatorInfo
        Get
            Return Me._viewModel.OperatorInfo
        End Get
        Set(value As OperatorInfo)
            Me._viewModel.OperatorInfo = value
        End Set
    End Property

    ''' <summary>
    ''' ShowDialog blocks the caller until the window is closed.
    ''' </summary>
    Public Sub ShowWindow(ByVal parent As Window) Implements IOperatable.ShowWindow
        Me.ShowDialog()
    End Sub

End Class

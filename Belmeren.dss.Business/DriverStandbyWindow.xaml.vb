' Modal window behind the IOperatable contract: operator info and IsUpdate are read from or
' written to a DriverStandbyViewModel taken from DataContext after the markup loads. ShowWindow
' opens the window as a dialog, and Dispose closes it. CloseParent is a plain auto-property that
' this class itself never reads.
Imports System.Windows
Imports Belmeren.dss.Forms2
Imports Belmeren.Mivetia.Windows
Imports System.Windows.Controls

Partial Public NotInheritable Class DriverStandbyWindow
    Inherits Window
    Implements IOperatable

    ''' <summary>ViewModel</summary>
    Private ReadOnly _viewModel As DriverStandbyViewModel

    ''' <summary>クローズ親フォームフラグ</summary>
    Public Property CloseParent As Boolean Implements IOperatable.CloseParent

    Public Sub New()
        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me._viewModel = CType(Me.DataContext, DriverStandbyViewModel)
    End Sub

#Region "IDisposable Support"
    Private disposedValue As Boolean

    ''' <summary>
    ''' Closes the window on the first call only; disposedValue is then true, so later calls do
    ''' nothing. The disposing argument does not change the behaviour.
    ''' </summary>
    Protected Sub Dispose(disposing As Boolean)
        If Not disposedValue Then
            Close()
        End If
        disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

#Region "プロパティ"

    Public ReadOnly Property IsUpdate As Boolean
        Get
            Return Me._viewModel.IsUpdate
        End Get
    End Property

    Public Property OperatorInfo() As OperatorInfo Implements IOperatable.OperatorInfo
        Get
            Return Me._viewModel.OperatorInfo
        End Get
        Set(ByVal value As OperatorInfo)
            Me._viewModel.OperatorInfo = value
        End Set
    End Property

#End Region

#Region "サブルーチン・関数等"

    ''' <summary>
    ''' Blocks until the window closes; parent is not assigned as Owner, so the dialog is not tied
    ''' to it.
    ''' </summary>
    Public Sub ShowWindow(ByVal parent As System.Windows.Window) Implements IOperatable.ShowWindow
        Me.ShowDialog()
    End Sub

#End Region


End Class
